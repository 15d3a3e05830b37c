Imports System.Data.SqlClient
Imports GalteZa
Imports GalteZa.SqlLib
Imports GalteZa.DLLogger
Imports MRG.Controls.UI
Imports GalteZa.Common
Imports System.ComponentModel

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private _CurrentFillMode As EnumFillTreeHierarchy = EnumFillTreeHierarchy.HardDriveHierarchy
    Private _dtAllTableDetails As New Dictionary(Of String, DataTable)
    ''' <summary>
    ''' An empty string means nothing of that kind is selected. These are set by
    ''' updateRightClickContents and read by the menu handlers.
    ''' </summary>
    Private currentSelectedTable As String = ""
    Private currentSelectedFile As String = ""
    Private currentSelectedDatabase As String = ""
    ''' <summary>
    ''' Becomes False once the permission panel has been shown.
    ''' </summary>
    Private firstTimeWarning As Boolean = True

#Region "Public vars"
    ''' <summary>
    ''' Set from sqlConn when the form is constructed. PermissionWarning is handled only for that
    ''' instance, even if sqlConn later refers to another object.
    ''' </summary>
    Private WithEvents __sqlConn As SqlLib = sqlConn
#End Region

#Region "Treenode caching"
    ''' <summary>
    ''' Icons that act as wait placeholders
    ''' </summary>
    Private lstWaitIcons As New List(Of String)
#End Region
    Private dlc As New DLCommonFunctions
    ''' <summary>
    ''' Populates information about the table into the treenode
    ''' </summary>
    ''' <param name="_tn">Reference treenode to put information into</param>
    ''' <returns>Treenode modified</returns>
    ''' <remarks></remarks>
    Private Function populateNodeTableDetails(ByVal _tn As TreeNode) As TreeNode
        Dim strDatabase As String = ""
        Dim ChildNode As TreeNode = Nothing
        ' Only nodes whose tag still carries "table::" are populated.
        If _tn.Tag.ToString.Contains("table::") Then
            Dim strTableName As String = _tn.Tag.ToString.Replace("table::", "")
            strDatabase = GetDatabaseNameFromTreeParent(_tn)
            Dim drTableDetails As DataRow
            drTableDetails = _PopulateTableDetails(strDatabase, strTableName, False)
            If Not drTableDetails Is Nothing Then
                Dim strRowCount As String = ""
                ' Zero decimals with digit grouping, so "1234567" shows as "Rows: 1,234,567" under
                ' a culture that groups with commas.
                strRowCount = "Rows: " & FormatNumber(drTableDetails.Item("row_count").ToString.TrimEnd(), 0, TriState.UseDefault, TriState.UseDefault, TriState.True)
                ChildNode = _tn.Nodes.Add("", strRowCount, "info", "info")

                If drTableDetails.Item("is_partitioned") = "1" Then
                    ChildNode = _tn.Nodes.Add("Partitioned")
                    ChildNode.Nodes.Add("Scheme: " & drTableDetails.Item("partition_scheme_name"))
                    ChildNode.Nodes.Add("Partitioned Columns: " & drTableDetails.Item("partitioned_columns"))
                End If

                Dim lngTotalSize As Long = drTableDetails.Item("total_size_kb")
                Dim strTotalSize As String = ""
                ' Sizes up to 10000 KB show as KB, up to 1000000 KB as MB, and anything larger as
                ' GB. For example, 500000 KB divided by 1024 is about 488 and shows as "488mb".
                ' 2000000 KB divided by 1024 twice is about 1.9 and rounds to "2gb". A negative
                ' size falls into the GB branch.
                Select Case lngTotalSize
                    Case 0 To 10000
                        strTotalSize = FormatNumber(lngTotalSize.ToString, 0, TriState.UseDefault, TriState.UseDefault, TriState.True) & "k"
                    Case 10001 To 1000000
                        strTotalSize = FormatNumber(lngTotalSize / 1024.ToString, 0, TriState.UseDefault, TriState.UseDefault, TriState.True) & "mb"
                    Case Else
                        strTotalSize = FormatNumber((lngTotalSize / 1024) / 1024.ToString, 0, TriState.UseDefault, TriState.UseDefault, TriState.True) & "gb"
                End Select

                strTotalSize = "Size: " & strTotalSize
                ChildNode = _tn.Nodes.Add(strTotalSize)
                ChildNode.ImageKey = "info"
                ChildNode.SelectedImageKey = "info"

                Dim strRank As String = ""
                Dim strRankIcon As String = "ball_gray.ico"
                ' Lower totals rank as heavier usage. CLng throws on a value that is not numeric,
                ' and nothing in this method catches it.
                Select Case CLng(drTableDetails.Item("table_rank_total"))
                    Case 0 To 60
                        strRank = "Very High"
                        strRankIcon = "ball-yellow.ico"
                    Case 61 To 360
                        strRank = "High"
                        strRankIcon = "ball-red.ico"
                    Case 361 To 3600
                        strRank = "Medium"
                        strRankIcon = "ball-green.ico"
                    Case 3601 To 86400
                        strRank = "Low"
                        strRankIcon = "ball-blue.ico"
                    Case 86401 To Int64.MaxValue
                        strRank = "Very Low"
                        strRankIcon = "ball-gray.ico"
                    ' The ranges above cover 0 to Int64.MaxValue, so only a negative total reaches
                    ' this branch. It shows the raw value with the "Info" icon.
                    Case Else
                        strRank = drTableDetails.Item("table_rank_total")
                        strRankIcon = "Info"
                End Select


                Dim strUsageInfo As String = "Usage: " & strRank
                ChildNode = _tn.Nodes.Add(strUsageInfo)
                ChildNode.ImageKey = strRankIcon
                ChildNode.SelectedImageKey = strRankIcon
                ChildNode.Tag = strTableName
                ChildNode = _tn.Nodes.Add("Created: " & drTableDetails.Item("create_date").ToString)
                ChildNode.ImageKey = "info"
                ChildNode.SelectedImageKey = "info"
                ChildNode.Tag = strTableName

                ChildNode = _tn.Nodes.Add("Modified: " & drTableDetails.Item("modify_date").ToString)
                ChildNode.ImageKey = "info"
                ChildNode.SelectedImageKey = "info"
                ChildNode.Tag = strTableName

                ChildNode = _tn.Nodes.Add("(Right-Click table for extra properties)")
                ChildNode.ImageKey = "info"
                ChildNode.SelectedImageKey = "info"
                ChildNode.Tag = strTableName
                ' Replacing the "table::" tag with the bare table name marks the node as
                ' populated. The Contains test above then skips it, so details are added only once
                ' per node. updateRightClickContents accepts both tag forms.
                _tn.Tag = strTableName
            Else
                ' On a failed lookup the tag keeps its "table::" prefix, so a later call tries
                ' again.
                _tn.ForeColor = Color.Red
            End If
        End If
        Return _tn
    End Function

    ''' <summary>
    ''' Used to make sure that tables get preloaded before querying
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LazyPopulateNodeTables(Optional ByVal rootNodeCollection As TreeNodeCollection = Nothing)
        ' Nothing starts the walk at the tree's root nodes. When called from the background
        ' worker's DoWork, the walk is passed to the UI thread, which owns the tree.
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of TreeNodeCollection)(AddressOf LazyPopulateNodeTables), New Object() {rootNodeCollection})
            Exit Sub
        End If
        If rootNodeCollection Is Nothing Then rootNodeCollection = TreeView1.Nodes
        Dim tn As TreeNode
        For Each tn In rootNodeCollection
            ' Filegroup nodes still tagged "ExpandFilegroup" have not had their tables loaded, and
            ' they are filled here with no database name given. The child count is read after the
            ' fill, so the recursion also walks the nodes the fill just added.
            If tn.Tag IsNot Nothing AndAlso tn.Tag = "ExpandFilegroup" Then
                Me.PopulateNodeTableNames(tn, Nothing)
            End If
            If tn.Nodes.Count > 0 Then
                LazyPopulateNodeTables(tn.Nodes)
            End If
        Next
    End Sub

    Private Sub TreeView1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeView1.KeyUp
        ' Keyboard navigation goes through the same handling as a mouse click.
        _HandleTreeClicks(_CurrentFillMode)
    End Sub

    Private Sub updateRightClickContents(ByVal _tn As TreeNode)
        ' Table and file are reset up front so menus enabled for a previous node do not carry
        ' over. currentSelectedDatabase is not reset here, so it keeps its last value when no
        ' database is found below.
        currentSelectedTable = ""
        currentSelectedFile = ""
        cMenuTablePreview.Enabled = False
        cMenuFileProperties.Enabled = False
        cMenuTableProperties.Enabled = False

        Try
            If _tn IsNot Nothing AndAlso _tn.Tag IsNot Nothing Then
                If _tn.ImageKey.StartsWith("table") Then
                    Dim strTable As String = _tn.Tag.ToString
                    If strTable.Contains("table::") Then
                        strTable = strTable.Replace("table::", "")
                    End If
                    currentSelectedTable = strTable
                    cMenuTablePreview.Enabled = True
                    cMenuTableProperties.Enabled = True
                End If

                ' A detail child such as Rows or Size is not a table node itself, so its direct
                ' parent is checked and the table comes from there.
                If _tn.Parent IsNot Nothing And currentSelectedTable = "" Then
                    Dim tnTableParent As TreeNode = _tn.Parent
                    If tnTableParent.ImageKey.StartsWith("table") Then
                        Dim sTable As String = tnTableParent.Tag.ToString
                        If sTable.Contains("table::") Then
                            sTable = sTable.Replace("table::", "")
                        End If
                        currentSelectedTable = sTable
                        cMenuTablePreview.Enabled = True
                        cMenuTableProperties.Enabled = True
                    End If
                End If

                If _tn.SelectedImageKey IsNot Nothing _
                    AndAlso _tn.SelectedImageKey = "database" Then
                    ' Database nodes carry their name in the tag as "database::<name>".
                    currentSelectedDatabase = Replace(_tn.Tag.ToString, "database::", "")
                End If

                ' Handle file node
                If _tn.Tag.ToString.Contains("file::") Then
                    ' File node tags hold two lines, "database::<name>" then "file::<name>". Split
                    ' with a String argument uses only its first character, the carriage return,
                    ' so each piece can keep a line feed, which the Replace calls below strip. A
                    ' tag with fewer than two lines makes the index below throw, and the Catch at
                    ' the end logs it.
                    Dim astrTagData() As String = _tn.Tag.ToString.Split(vbNewLine)
                    currentSelectedDatabase = Replace(Replace(astrTagData(0), "database::", ""), vbLf, "")
                    ' This changes the database on the shared sqlConn, so later queries through
                    ' sqlConn run against this file's database.
                    If sqlConn.Settings.Database <> currentSelectedDatabase Then
                        sqlConn.Settings.Database = currentSelectedDatabase
                    End If
                    currentSelectedFile = Replace(Replace(astrTagData(1), "file::", ""), vbLf, "")
                    cMenuFileProperties.Enabled = True
                Else
                    ' Run a while loop trying to find the parent node where the database is defined
                    ' = = = If user clicks on table = = =
                    Dim tnParentClimb As TreeNode = _tn.Parent
                    ' Walks up to the nearest ancestor whose ImageKey is "database" and takes that
                    ' node's Tag as it stands.
                    While Not tnParentClimb Is Nothing
                        If tnParentClimb IsNot Nothing AndAlso tnParentClimb.ImageKey = "database" Then
                            currentSelectedDatabase = tnParentClimb.Tag
                            Exit While
                        End If
                        tnParentClimb = tnParentClimb.Parent
                    End While
                End If
            End If
        Catch ex As Exception
            ReportError(ex, "", LogSeverity_Enum.Error, False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Show the context menu for the treeview if mouse pressed
    ''' </summary>
    ''' <param name="sender">The source object</param>
    ''' <param name="e">Event information containing mouse position</param>
    ''' <remarks>Yeah, I'm using treeviews in .NET...</remarks>
    Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Context state is built from the node under the cursor, after the selection moves
            ' to it.
            ' GetNodeAt returns Nothing over empty space, which clears the selection.
            Dim clickNode As TreeNode = TreeView1.GetNodeAt(e.X, e.Y)
            TreeView1.SelectedNode = clickNode
            updateRightClickContents(clickNode)
            _HandleTreeClicks(_CurrentFillMode)
        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
            Dim clickNode As TreeNode = TreeView1.GetNodeAt(e.X, e.Y)
            TreeView1.SelectedNode = clickNode
            _HandleTreeClicks(_CurrentFillMode)
        End If
    End Sub
    ''' <summary>
    ''' Change the heirarchy for the treeview control
    ''' </summary>
    ''' <param name="sender">The source object</param>
    ''' <param name="e">The event information</param>
    ''' <remarks></remarks>
    Private Sub optHierarchyDatabase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optHierarchyDatabase.CheckedChanged
        Try
            If optHierarchyDatabase.Checked Then
                _CurrentFillMode = EnumFillTreeHierarchy.DatabaseHierarchy
                FillTree(_CurrentFillMode, Nothing, False)
            End If
        Catch ex As Exception
            ReportError(ex, "optHierarchyDatabase_CheckedChanged", LogSeverity_Enum.Error, False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Change the heirarchy for the treeview control
    ''' </summary>
    ''' <param name="sender">The source object</param>
    ''' <param name="e">The event information</param>
    ''' <remarks></remarks>
    Private Sub optHierarchyHardDrive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optHierarchyHardDrive.CheckedChanged
        Try
            ' Skips the refill while the form is hidden. Both option handlers fire on a switch,
            ' one of them for the button being cleared, and the Checked tests let only the newly
            ' checked option fill the tree.
            If Me.Visible Then
                If optHierarchyHardDrive.Checked Then
                    _CurrentFillMode = EnumFillTreeHierarchy.HardDriveHierarchy
                    FillTree(_CurrentFillMode, Nothing, False)
                End If
            End If
        Catch ex As Exception
            ReportError(ex, "optHierarchyHardDrive_CheckedChanged", LogSeverity_Enum.Error, False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' EnumFillTreeHierarchy to determine how to fill the treeview
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum EnumFillTreeHierarchy
        HardDriveHierarchy = 0
        DatabaseHierarchy = 1
    End Enum
    ''' <summary>
    ''' Load the dependent controls on this window
    ''' </summary>
    Public Sub New()



        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Handles when the refresh button is clicked
    ''' </summary>
    ''' <param name="sender">The calling object</param>
    ''' <param name="e">The event information</param>
    ''' <remarks></remarks>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click, btnRefreshNew.ButtonClick
        ' Refresh passes True as the third FillTree argument, where the hierarchy switches pass
        ' False.
        FillTree(_CurrentFillMode, Nothing, True)
    End Sub

    ''' <summary>
    ''' Used to revert back to the login to the database screen
    ''' </summary>
    ''' <param name="sender">The calling object</param>
    ''' <param name="e">The event information</param>
    ''' <remarks>Used in the future for connecting to other databases when user does not have rights</remarks>
    Private Sub btnChangeDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangeDatabase.Click, btnChangeDatabaseNew.ButtonClick
        ' Cached node arrays and file stats are dropped before returning to the login screen, so
        ' the next tree is built fresh.
        clearCache()
        frmServerLogin.Show()
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Display information about the application
    ''' </summary>
    ''' <param name="sender">The source object</param>
    ''' <param name="e">The event information</param>
    ''' <remarks></remarks>
    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click, btnAboutNew.Click, btnAboutNew.ButtonClick
        HelpAboutContextMenuStrip.Show(btnAboutNew, New Point(10, btnAboutNew.Height))
        HelpAboutContextMenuStrip.Hide()
        HelpAboutContextMenuStrip.Show(btnAboutNew, New Point(10, btnAboutNew.Height))
    End Sub
    ''' <summary>
    ''' Sends a feedback message using the feedback dialog box
    ''' </summary>
    ''' <param name="sender">The event caller object</param>
    ''' <param name="e">The event information</param>
    ''' <remarks></remarks>
    Private Sub linkFeedback_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Call sendFeedback()
    End Sub
    ''' <summary>
    ''' Loads the frmFullFileMap window
    ''' </summary>
    ''' <remarks>Returns a fully loaded up datagrid window</remarks>
    Private Sub getFullFileMap()
        Try
            Dim frmFile As New frmFullFileMap
            frmFile.sqlConn = CType(sqlConn.Clone, SqlLib)
            Dim sServer As String = sqlConn.Settings.Server_Address
            ' "." is shown as "(local)" only in the window title.
            If sServer = "." Then sServer = "(local)"
            frmFile.DlTableViewer1.Title = "Full File map on " & sServer
            frmFile.Show()
            frmFile.ShowData()
        Catch ex As Exception
            ReportError(ex, "", LogSeverity_Enum.Error, False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the table stats for a particular table
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub getTableStats()
        If currentSelectedTable <> "" Then
            Dim frm As New frmTableProperties
            frm.DlTableProperties1.sqlLibControl = sqlConn
            ' The database is resolved from the selected node only when none is known yet.
            If currentSelectedDatabase = "" Then
                updateRightClickContents(TreeView1.SelectedNode)
            End If
            frm.DlTableProperties1.sqlLibControl.Settings.Database = currentSelectedDatabase
            frm.DlTableProperties1.TableName = currentSelectedTable
            frm.Show()
            frm.DlTableProperties1.LoadData()
        End If
    End Sub
    ''' <summary>
    ''' Get stats for a particular file
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub getFileStats()
        Try
            If currentSelectedFile <> "" Then
                Dim frmFileInfo As New frmFileInfoHost
                Dim _sqlConn As New GalteZa.SqlLib
                _sqlConn.Settings = sqlConn.Settings.Clone
                frmFileInfo.DlsqlFileInfo1.sqlLibControl = _sqlConn
                frmFileInfo.DlsqlFileInfo1.DatabaseName = currentSelectedDatabase
                frmFileInfo.DlsqlFileInfo1.LogicalFileName = currentSelectedFile
                frmFileInfo.Show()
            End If
        Catch ex As Exception
            ReportError(ex, "", LogSeverity_Enum.Error, False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Performs a quick search based on what the user has typed
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub _performQuickSearch()
        Try
            lblQuickSearchNumResults.Visible = True
            ' Searches need at least three characters. Shorter text leaves the previous count in
            ' the label.
            If txtQuickSearch.Text.Length >= 3 Then
                Dim lstResults As List(Of TreeNode) = TreeView1.FindAll(txtQuickSearch.Text, True, False, True, False, Nothing, True, True, True, True, True, True, False, False, 0)
                If Not lstResults Is Nothing Then
                    lblQuickSearchNumResults.Text = lstResults.Count
                End If
            End If

        Catch ex As Exception
            ReportError(ex, "", LogSeverity_Enum.Error, False, Nothing)
        End Try
    End Sub

    Private Sub txtQuickSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQuickSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            _performQuickSearch()
        End If
    End Sub

    Private Sub btnQuickSearch_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnQuickSearch.ButtonClick
        _performQuickSearch()
    End Sub
    ''' <summary>
    ''' Loads the sql manager studio or if specified, will load a particular query
    ''' </summary>
    ''' <param name="sender">The calling object</param>
    ''' <param name="e">The event information</param>
    ''' <remarks>Will attempt to load the SqlManagementStudio in the default folder found in program files on the C: drive</remarks>
    Private Sub btnSSMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSSMS.Click
        LaunchSSMS(sqlConn, Nothing)
    End Sub
    ''' <summary>
    ''' Clears the treenode cache
    ''' </summary>
    ''' <remarks>Use sparingly for now to save on performance</remarks>
    Private Sub clearCache()
        ' With these set to Nothing, each hierarchy and the file stats are rebuilt on the next
        ' fill.
        Nodes_HardDriveHierarchy = Nothing
        Nodes_DatabaseHierarchy = Nothing
        dtFileStatsCache = Nothing
    End Sub
    ''' <summary>
    ''' A testing button from way back that still does a nifty job
    ''' </summary>
    ''' <param name="sender">The calling object</param>
    ''' <param name="e">The event information</param>
    ''' <remarks></remarks>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim newNodes = TreeView1.CloneNodes(Nothing)
        TreeView1.Nodes.Clear()
        MsgBox("cleared")
        TreeView1.Nodes.AddRange(newNodes)
    End Sub
    ''' <summary>
    ''' Activation for context menu
    ''' </summary>
    ''' <param name="sender">The calling object</param>
    ''' <param name="e">The event information</param>
    ''' <remarks></remarks>
    Private Sub cMenuFileProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMenuFileProperties.Click
        getFileStats()
    End Sub

    Private Sub btnFullFileMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFullFileMap.Click
        getFullFileMap()
    End Sub

    Private Sub btnChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChart.Click, btnChartNew.ButtonClick
        ChartsContextMenuStrip.Show(btnChartNew, New Point(10, btnChartNew.Height))
        ChartsContextMenuStrip.Hide()
        ChartsContextMenuStrip.Show(btnChartNew, New Point(10, btnChartNew.Height))
    End Sub
    ''' <summary>
    ''' Activation for previewing the table
    ''' </summary>
    ''' <param name="sender">The calling object</param>
    ''' <param name="e">The event information</param>
    ''' <remarks></remarks>
    Private Sub cMenuTablePreview_First100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMenuTablePreview_First100.Click
        previewTable(currentSelectedTable, False)
    End Sub

    Private Sub cMenuTablePreview_Last100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMenuTablePreview_Last100.Click
        previewTable(currentSelectedTable, True)
    End Sub
    ''' <summary>
    ''' Display a chart of the data/index size
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowTableSizeGraph()
        Dim frmChart As New frmTableSizeChart
        frmChart.Caption = "[" & currentSelectedTable & "] - Data/Index Size"
        Dim ds As DataSet = sqlConn.GetTableProperties(currentSelectedTable)
        If Not ds Is Nothing Then
            If ds.Tables.Count >= 3 Then
                Dim dt As DataTable = ds.Tables(2)
                ' Adds a "Data" row, filled from the first row of the first result table, to the
                ' rows already in this table. The chart then shows the table's data size beside
                ' those rows.
                Dim newRow As DataRow = dt.NewRow
                newRow(0) = "Data"
                newRow(1) = "HEAP"
                newRow(2) = ds.Tables(0).Rows(0).Item("MainFileGroup")
                newRow(3) = ds.Tables(0).Rows(0).Item("Data_size_in_k")
                dt.Rows.Add(newRow)
                frmChart.dtChartData = dt
                frmChart.Show()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Display the database size graph
    ''' </summary>
    ''' <param name="sender">The source object</param>
    ''' <param name="e">The event information</param>
    ''' <remarks></remarks>
    Private Sub DatabaseSizePieToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DatabaseSizePieToolStripMenuItem.Click
        ' The menu item's check state decides whether system databases are left out of the chart.
        Dim dt As DataTable = sqlConn.getAllDatabasesSize(mnuExcludeSystemDatabasesToolStripMenuItem.Checked)
        frmDatabaseSizeChart.dtChartData = dt
        frmDatabaseSizeChart.Show()
    End Sub
    ''' <summary>
    ''' Copy the selected node to the clipboard
    ''' </summary>
    ''' <param name="sender">The source object</param>
    ''' <param name="e">The event information</param>
    ''' <remarks></remarks>
    Private Sub cMenuCopyToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMenuCopyToClipboard.Click
        Try
            Clipboard.SetText(Me.TreeView1.SelectedNode.Text)
        Catch ex As Exception
            ReportError(ex, "", LogSeverity_Enum.Error, False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Load the table properties
    ''' </summary>
    ''' <param name="sender">The object</param>
    ''' <param name="e">The event information</param>
    ''' <remarks></remarks>
    Private Sub cMenuTableProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMenuTableProperties.Click
        getTableStats()
    End Sub
    ''' <summary>
    ''' Change whether to exclude system databases when running quick queries
    ''' </summary>
    ''' <param name="sender">The object calling the event</param>
    ''' <param name="e">The event information</param>
    ''' <remarks></remarks>
    Private Sub mnuExcludeSystemDatabasesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExcludeSystemDatabasesToolStripMenuItem.Click
        ' Checked is flipped here by hand. If the item also toggled itself on click, the two would
        ' cancel out.
        mnuExcludeSystemDatabasesToolStripMenuItem.Checked = Not mnuExcludeSystemDatabasesToolStripMenuItem.Checked
    End Sub
    ''' <summary>
    ''' Loads the about window for the application
    ''' </summary>
    ''' <param name="sender">The object calling the event</param>
    ''' <param name="e">The event information</param>
    ''' <remarks></remarks>
    Private Sub ToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4.Click
        _showAboutWindow()
    End Sub
    ''' <summary>
    ''' Show the online help
    ''' </summary>
    ''' <param name="sender">The object throwing the event</param>
    ''' <param name="e">The event information</param>
    ''' <remarks></remarks>
    Private Sub ToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
        frmHelp.Show()
    End Sub
    ''' <summary>
    ''' Gets the server properties
    ''' </summary>
    ''' <param name="sender">The object throwing the event</param>
    ''' <param name="e">The event information</param>
    ''' <remarks></remarks>
    Private Sub cMenuServerProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMenuServerProperties.Click
        GetServerProperties(sqlConn, sqlConn.getMachineName)
    End Sub
    ''' <summary>
    ''' Gets the database properties
    ''' </summary>
    ''' <param name="sender">The object throwing the event</param>
    ''' <param name="e">The event information</param>
    ''' <remarks></remarks>
    Private Sub cMenuDatabaseProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMenuDatabaseProperties.Click
        If currentSelectedDatabase = "" Then
            updateRightClickContents(TreeView1.SelectedNode)
        End If
        ' Only a resolved name is written; otherwise sqlConn keeps whatever database it had.
        If currentSelectedDatabase <> "" Then
            sqlConn.Settings.Database = currentSelectedDatabase
        End If
        frmDatabaseProperties.sqlLibControl = sqlConn
        frmDatabaseProperties.Show()
    End Sub
    ''' <summary>
    ''' Holder for showing the table size stats in graph formmat
    ''' </summary>
    ''' <param name="sender">The calling object delegate</param>
    ''' <param name="e">The event information</param>
    ''' <remarks></remarks>
    Private Sub TableSizeDataIndexToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TableSizeDataIndexToolStripMenuItem.Click
        If currentSelectedTable <> "" Then
            ShowTableSizeGraph()
        Else
            MsgBox("No table was selected", MsgBoxStyle.Exclamation)
        End If
    End Sub
    ''' <summary>
    ''' Launch SSMS
    ''' </summary>
    ''' <param name="sender">The calling object delegate</param>
    ''' <param name="e">The event information</param>
    ''' <remarks></remarks>
    Private Sub cMenuOpenWithSSMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMenuOpenWithSSMS.Click, cMenuPreviewOpenWithSSMS.Click, cMenuOpenWithSSMS1.Click, ToolStripMenuItemOpenWithSSMS.Click
        Dim sQuery As String = Nothing
        If Me.currentSelectedTable <> "" Then
            Dim currentTable As String = Me.currentSelectedTable
            ' Names without a schema get "dbo.", which gives a three-part name. For example,
            ' database "Sales" and table "Orders" produce "SELECT TOP 100 * FROM
            ' Sales.dbo.Orders". With no table selected, sQuery stays Nothing and SSMS opens
            ' without a query.
            If Not currentTable.Contains(".") Then
                currentTable = "dbo." & currentTable
            End If
            sQuery = "SELECT TOP 100 * FROM " & currentSelectedDatabase & "." & currentTable
        End If
        LaunchSSMS(sqlConn, sQuery)
    End Sub
    ''' <summary>
    ''' Launch sql profiler
    ''' </summary>
    ''' <param name="sender">The calling object delegate</param>
    ''' <param name="e">The event information</param>
    ''' <remarks></remarks>
    Private Sub cMenuOpenWithProfiler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMenuOpenWithProfiler.Click, cMenuOpenWithProfiler1.Click, ToolStripMenuItemOpenWithProfiler.Click
        LaunchProfiler(sqlConn)
    End Sub
    ''' <summary>
    ''' Show more warning for permission based changes
    ''' </summary>
    ''' <remarks></remarks>
    Private Delegate Sub __sqlConn_PermissionWarningDel()
    Private Sub __sqlConn_PermissionWarning() Handles __sqlConn.PermissionWarning
        ' The event can arrive on a worker thread, so Invoke re-enters this method on the UI
        ' thread before the panel is touched. The panel is shown only for the first warning, so
        ' once dismissed it stays hidden. DoEvents lets pending messages, including the panel's
        ' paint, run before returning.
        If Not Me.InvokeRequired Then
            If firstTimeWarning = True Then
                PanelMessages.Visible = True
                firstTimeWarning = False
            End If
            Application.DoEvents()
        Else
            Me.Invoke(New __sqlConn_PermissionWarningDel(AddressOf __sqlConn_PermissionWarning))
        End If
    End Sub
    Private Delegate Sub populateNodeTableNames_Delegate(ByVal _tn As TreeNode, ByVal sDatabase As String)
    ''' <summary>
    ''' Hide the warning panel
    ''' </summary>
    ''' <param name="sender">The caller</param>
    ''' <param name="e">The event information</param>
    ''' <remarks></remarks>
    Private Sub btnSqlWarningDismiss_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnSqlWarningDismiss.ButtonClick
        PanelMessages.Visible = False
    End Sub
    ''' <summary>
    ''' Shows the context menu for the sql tools window
    ''' </summary>
    ''' <param name="sender">The caller object</param>
    ''' <param name="e">The event information</param>
    ''' <remarks></remarks>
    Private Sub DlAlphaButton1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnSqlTools.ButtonClick
        btnSqlTools.ShowContextMenu(ContextMenuStripOpenWith, Nothing, True)
    End Sub

    Private Sub ShowFullFileMapToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowFullFileMapToolStripMenuItem.Click
        getFullFileMap()
    End Sub

    Private Sub DlAlphaButton3_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnAdvancedOptions.ButtonClick
        btnAdvancedOptions.ShowContextMenu(ContextMenuStripAdvanced, Nothing, True)
    End Sub

    Private Sub ShowEntireFileMapToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowEntireFileMapToolStripMenuItem.Click
        getFullFileMap()
    End Sub

    Private Sub ServerPropertiesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ServerPropertiesToolStripMenuItem.Click
        GetServerProperties(sqlConn, sqlConn.getMachineName)
    End Sub

    Private Sub btnAbout_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Private Sub btnChart_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Private Sub btnChangeDatabase_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Private Sub TreeView1_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick

    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.BackgroundWorkerLazyTableFiller.RunWorkerAsync()
    End Sub

    Private Sub BackgroundWorkerLazyTableFiller_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerLazyTableFiller.DoWork
        Try
            LazyPopulateNodeTables(Nothing)
        Catch ex As Exception
            ReportError(ex, "", LogSeverity_Enum.Error, False, Nothing)
        End Try
    End Sub


    Private Sub refreshBackgroundTables()
        ' The flag is set before RunWorkerAsync, so the next TextChanged or GotFocus does not
        ' start the worker again. BackgroundWorker throws InvalidOperationException if started
        ' while busy. No preload starts while the tree is filling.
        If IsLazyTableFilterExecuted = False And IsTreeFilling = False Then
            LoadingCircleSearchLazyBackground.Active = True
            LoadingCircleSearchLazyBackground.Visible = True
            IsLazyTableFilterExecuted = True
            Me.BackgroundWorkerLazyTableFiller.RunWorkerAsync()
        End If
    End Sub
    Dim IsLazyTableFilterExecuted As Boolean = False
    Dim IsTreeFilling As Boolean = False

    ''' <summary>
    ''' GotFocus is handled too, so tables start preloading as soon as the box is focused, before a
    ''' search is typed.
    ''' </summary>
    Private Sub txtQuickSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQuickSearch.TextChanged, txtQuickSearch.GotFocus
        refreshBackgroundTables()
    End Sub

    Private Sub DlIntellisenseBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DlIntellisenseBox1.Load

    End Sub

    Private Sub BackgroundWorkerLazyTableFiller_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorkerLazyTableFiller.RunWorkerCompleted
        ' RunWorkerCompleted is raised on the UI thread, so the spinner can be touched here. It
        ' also runs when DoWork caught and logged an error.
        LoadingCircleSearchLazyBackground.Visible = False
        LoadingCircleSearchLazyBackground.Active = False
    End Sub

    Private Sub cMenuBackupWithSqlTableZip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMenuBackupWithSqlTableZip.Click, ToolStripMenuItemOpenWithSqlQueryZipper.Click
        Dim pi As New DLProductInfo
        Dim sFilePath As String = pi.GetProductExecutable(GalteZa.Common.DLProductInfo.ProductsEnum.SqlTableZip)
        ' If the executable is not found, the user may open the download page, and no backup is
        ' started.
        If IO.File.Exists(sFilePath) = False Then

            If MsgBox("SqlTableZip is not installed. Would you like to visit the download page?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                System.Diagnostics.Process.Start("http://www.toolvendor.example/products/sqltablezip")
            End If
            Exit Sub
        End If

        ' Connection settings are passed to the tool as a Base64 string in the
        ' /backupconnectionstringobject argument.
        Dim sConnString As String = __sqlConn.SerializeSettingsAsBase64String
        Dim sCmd As String = sFilePath & " /query:""SELECT * FROM " & currentSelectedTable & """ /backupfile:\" & currentSelectedTable & ".sqz /backupconnectionstringobject:" & sConnString
        ' Wait is False, so this returns as soon as the tool has started.
        Shell(sCmd, AppWinStyle.MinimizedFocus, False, -1)
    End Sub
End Class
