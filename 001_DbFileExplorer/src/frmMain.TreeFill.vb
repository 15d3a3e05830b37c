' Builds the main form's tree of database files from one file-stats table fetched from the server.
' The tree is grouped either drive, database, filegroup, file or database, drive, filegroup, file,
' and the built nodes are cached per hierarchy so a non-forced refill restores clones instead of
' querying again. FillTree disables the hierarchy, refresh and search controls while it works and
' re-enables them in its Finally block. Each filegroup gets a placeholder child tagged
' "ExpandFilegroup" that PopulateNodeTableNames later fills with table nodes, using
' GetDatabaseNameFromTreeParent to find the owning database. Nearly every method sets
' sqlConn.Settings.Database before querying, so the connection's current database is shared state
' that each call leaves changed.
Imports GalteZa.DLPopup
Imports GalteZa.DLPopup.MessageStyle_Enum
Imports GalteZa.DLPopup.ColorStyle_Enum
Imports System.Runtime.InteropServices
Imports GalteZa
Imports GalteZa.DLLogger
Imports GalteZa.SqlLib
Imports GalteZa.Effects
Imports System.Windows.Forms.Application
Imports GalteZaUC.UserControls


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "sub/functions"

    ''' <summary>
    ''' Clones saved after the last completed fill of each hierarchy. A non-Nothing array makes the
    ''' next non-forced FillTree of that hierarchy restore it instead of querying.
    ''' </summary>
    Private Nodes_HardDriveHierarchy() As TreeNode
    Private Nodes_DatabaseHierarchy() As TreeNode

    ''' <summary>
    ''' Raw file-stats rows shared by both hierarchies, so switching hierarchy without forcing
    ''' reuses the same rows. Any forced refresh clears it.
    ''' </summary>
    Private dtFileStatsCache As DataTable

    ''' <summary>
    ''' TheTree defaults to TreeView1. ForceRefresh drops the shared stats and only the requested
    ''' hierarchy's node clones, so the other hierarchy still restores its earlier clones on its
    ''' next non-forced fill.
    ''' </summary>
    Public Sub FillTree(ByVal FillTreeHierarchy As EnumFillTreeHierarchy, Optional ByVal TheTree As DLTreeViewExtender = Nothing, Optional ByVal ForceRefresh As Boolean = False)

        ' Follows sqlConn after "Change server", so the permission notice and the export use the new server.
        __sqlConn = sqlConn
        IsLazyTableFilterExecuted = False

        ' IsTreeFilling is reset in the Catch, in the Finally and again after the Try, so it ends
        ' False on both success and error.
        IsTreeFilling = True

        Dim dGrandTotalMB As Double = 0.0#
        Dim dl As New DLEffects
        Dim IsFillCompleted As Boolean = False

        If TheTree Is Nothing Then
            TheTree = TreeView1
        End If

        Try


            ' The Azure syntax filter is set on every fill, so after "Change server" it follows
            ' the new server. The Contains check is case-sensitive.
            If sqlConn.SQLServerVersionString.Contains("Azure") Then
                sqlConn.EnableSmartAzureSyntaxFilter = True
            Else
                sqlConn.EnableSmartAzureSyntaxFilter = False
            End If

            lstWaitIcons.Add("wait3_1")
            lstWaitIcons.Add("wait3_2")
            lstWaitIcons.Add("wait3_3")
            lstWaitIcons.Add("wait3_4")

            WriteDebug("Filling Tree, Mode:" & FillTreeHierarchy.ToString, LogSeverity_Enum.Debug, "")

            Dim sFileName As String = ""
            Dim sDrive As String = ""
            Dim sDatabase As String = ""
            Dim sFileGroup As String = ""
            Dim OBJ_tn As TreeNode = Nothing
            Dim sText As String = ""
            Dim sDatabaseAndTotalSizeMB As New Dictionary(Of String, Integer)
            Dim sIconKey As String = ""
            Dim IsCache As Boolean = False

            ' The panel is shown and the controls are disabled before any query. DoEvents lets the
            ' form repaint, because the whole fill runs on the UI thread.
            lblLoading.ForeColor = Color.Transparent
            pLoading.Visible = True
            dl.LabelFade(lblLoading, Color.RoyalBlue, Color.Transparent, True)
            optHierarchyDatabase.Enabled = False
            optHierarchyHardDrive.Enabled = False
            btnRefreshNew.Enabled = False
            btnChangeDatabaseNew.Enabled = False
            btnQuickSearch.Enabled = False
            txtQuickSearch.Enabled = False
            DoEvents()

            ' A forced refresh discards the cached stats and this hierarchy's clones. Otherwise,
            ' existing clones mark the fill as a cache restore.
            If FillTreeHierarchy = EnumFillTreeHierarchy.DatabaseHierarchy Then
                If ForceRefresh = True Then
                    dtFileStatsCache = Nothing
                    Nodes_DatabaseHierarchy = Nothing
                Else
                    If Nodes_DatabaseHierarchy IsNot Nothing Then
                        IsCache = True
                    End If
                End If

            ElseIf FillTreeHierarchy = EnumFillTreeHierarchy.HardDriveHierarchy Then
                If ForceRefresh = True Then
                    dtFileStatsCache = Nothing
                    Nodes_HardDriveHierarchy = Nothing
                Else
                    If Nodes_HardDriveHierarchy IsNot Nothing Then
                        IsCache = True
                    End If
                End If
            End If

            ' A forced refresh also reloads sqlConn's cached database list.
            If ForceRefresh Then
                sqlConn.Cache.DatabasesList(True, True)
            End If

            ' Free disk space is queried on every call, even on the cache path, but the totals
            ' loop only reads it in the drive hierarchy.
            Dim dtDrivesAndDiskFreeSpace As DataTable = sqlConn.GetDiskFreeSpace(Nothing)

            If IsCache = False Then

                ' Stats left by a fill of the other hierarchy are reused here unless a forced
                ' refresh cleared them.
                If dtFileStatsCache Is Nothing Then
                    dtFileStatsCache = sqlConn.GetDatabaseFileStats(True, True)
                End If

                Dim dtFileStats As DataTable = dtFileStatsCache

                pbLoadingPr.Value = 0
                ' The loop's last index is Count - 1, so setting Maximum to that lets the final
                ' row fill the bar.
                pbLoadingPr.Maximum = dtFileStats.Rows.Count - 1
                DoEvents()

                With TheTree

                    ' SuspendLayout is balanced by the ResumeLayout in Finally.
                    .Nodes.Clear()
                    .Sort()
                    .SuspendLayout()

                    For ii = 0 To dtFileStats.Rows.Count - 1

                        pbLoadingPr.Value = ii

                        ' Keys chain the parent keys so each level is unique under its path. For
                        ' example, drive C, database Sales and filegroup PRIMARY give keys "C",
                        ' "C_Sales" and "C_Sales_PRIMARY" in drive mode. Database mode gives
                        ' "Sales", "Sales_C" and "Sales_C_PRIMARY", and there sDrive holds the
                        ' database name.
                        If FillTreeHierarchy = EnumFillTreeHierarchy.HardDriveHierarchy Then

                            sDrive = dtFileStats.Rows(ii)("drive_letter")
                            sFileName = dtFileStats.Rows(ii)("filename")
                            sDatabase = sDrive & "_" & dtFileStats.Rows(ii)("database_name")
                            sFileGroup = sDatabase & "_" & dtFileStats.Rows(ii)("filegroup")

                        Else

                            sDrive = dtFileStats.Rows(ii)("database_name")
                            sFileName = dtFileStats.Rows(ii)("filename")
                            sDatabase = sDrive & "_" & dtFileStats.Rows(ii)("drive_letter")
                            sFileGroup = sDatabase & "_" & dtFileStats.Rows(ii)("filegroup")

                        End If

                        ' Sums size_on_disk_mb per top-level key. The dictionary holds Integer, so
                        ' each value is converted to Integer. For example, files of 100 and 50 MB
                        ' on drive C leave C at 150.
                        If sDatabaseAndTotalSizeMB.ContainsKey(sDrive) = False Then
                            sDatabaseAndTotalSizeMB.Add(sDrive, dtFileStats.Rows(ii)("size_on_disk_mb"))
                        Else
                            sDatabaseAndTotalSizeMB(sDrive) += dtFileStats.Rows(ii)("size_on_disk_mb")
                        End If

                        ' Each top-level node is created once and its Tag holds its display text:
                        ' "C:\" in drive mode, or the plain database name in database mode.
                        ' GetDatabaseNameFromTreeParent reads that Tag from database-icon nodes.
                        If .Nodes.ContainsKey(sDrive) = False Then

                            If FillTreeHierarchy = EnumFillTreeHierarchy.HardDriveHierarchy Then
                                sText = sDrive & ":\"
                                sIconKey = "drive"
                            Else
                                sText = sDrive
                                sIconKey = "database"
                            End If

                            .Nodes.Add(sDrive, sText)
                            .Nodes(sDrive).Tag = sText
                            .Nodes(sDrive).ImageKey = sIconKey
                            .Nodes(sDrive).SelectedImageKey = sIconKey

                        End If

                        ' The middle level shows the other dimension: the database name under a
                        ' drive, or the drive letter under a database.
                        If FillTreeHierarchy = EnumFillTreeHierarchy.HardDriveHierarchy Then
                            sIconKey = "database"
                            sText = dtFileStats.Rows(ii)("database_name")
                        Else
                            sIconKey = "drive"
                            sText = dtFileStats.Rows(ii)("drive_letter")

                        End If

                        ' Looking up a missing key in a TreeNodeCollection returns Nothing, which
                        ' is how a first-seen middle node is detected.
                        Dim mTn As TreeNode = .Nodes(sDrive).Nodes(sDatabase)

                        If mTn Is Nothing Then
                            mTn = .Nodes(sDrive).Nodes.Add(sDatabase, sText)
                            mTn.ImageKey = sIconKey
                            mTn.SelectedImageKey = sIconKey

                            ' Both branches leave sqlConn.Settings.Database set to this row's
                            ' database and pass the drive letter to getCurrentDatabaseSizeMB. The
                            ' Tag is the plain database name in both modes. The size is multiplied
                            ' by 1024 before getBestSizeUnit, so 2048 MB is passed as 2097152.
                            If FillTreeHierarchy = EnumFillTreeHierarchy.HardDriveHierarchy Then
                                sqlConn.Settings.Database = sText
                                mTn.Tag = sText

                                Dim dbMbSize As Double = sqlConn.getCurrentDatabaseSizeMB(sDrive)

                                sText = sText & " (" & dlc.getBestSizeUnit(dbMbSize * 1024, 2) & ")"
                                mTn.Text = sText
                            Else
                                sqlConn.Settings.Database = sDrive
                                mTn.Tag = sDrive

                                Dim dbMbSize As Double = sqlConn.getCurrentDatabaseSizeMB(sText)

                                sText = sText & " (" & dlc.getBestSizeUnit(dbMbSize * 1024, 2) & ")"
                                mTn.Text = sText
                            End If
                        End If

                        'analysis features
                        If .Nodes(sDrive).Nodes(sDatabase) IsNot Nothing Then
                            ' One "Special Analysis Reports" node is added per middle node, tagged
                            ' "Analysis::" plus the database name. In database mode, this puts one
                            ' under each drive of the database.
                            If mTn.Nodes.ContainsKey("SpecialAnalysis") = False Then
                                Dim anTn As TreeNode = mTn.Nodes.Add("SpecialAnalysis", "Special Analysis Reports", "Analysis", "Analysis")
                                anTn.Tag = "Analysis::" & dtFileStats.Rows(ii)("database_name")
                            End If
                        End If


                        'filegroup level
                        If mTn.Nodes.ContainsKey(sFileGroup) = False Then
                            ' The filegroup node's Text is the plain filegroup name, which
                            ' PopulateNodeTableNames reads from the placeholder's parent. mTn is
                            ' reassigned here, which is why later lines reach nodes by key path
                            ' instead.
                            sText = dtFileStats.Rows(ii)("filegroup")
                            mTn = .Nodes(sDrive).Nodes(sDatabase).Nodes.Add(sFileGroup, sText)
                            mTn.ImageKey = "filegroup"
                            mTn.SelectedImageKey = "filegroup"
                            'add additional node for ExpandFileGroup
                            sText = dtFileStats.Rows(ii)("num_of_tables_on_filegroup") & " table/s - Click to view"
                            ' The placeholder shows the server's table count and carries no key.
                            ' Its "ExpandFilegroup" Tag is what PopulateNodeTableNames checks
                            ' before loading tables.
                            mTn = mTn.Nodes.Add(sText)
                            mTn.ImageKey = "tables"
                            mTn.SelectedImageKey = "tables"
                            mTn.Tag = "ExpandFilegroup"
                        End If

                        'load the file to db
                        sText = sFileName & " ("
                        sText = sText & dlc.getBestSizeUnit(dtFileStats.Rows(ii)("size_on_disk_mb") * 1024, 2) & ")"
                        ' File nodes are keyed by physical file name under the filegroup key path.
                        mTn = .Nodes(sDrive).Nodes(sDatabase).Nodes(sFileGroup).Nodes.Add(sFileName, sText)
                        mTn.ImageKey = "file"
                        mTn.SelectedImageKey = "file"
                        ' The Tag holds two lines, the database name and the logical file name,
                        ' each behind its own prefix.
                        mTn.Tag = "database::" & dtFileStats.Rows(ii)("database_name") & vbNewLine & "file::" & dtFileStats.Rows(ii)("logical_name")

                    Next

                    ' Appends totals to each top-level label and accumulates dGrandTotalMB for the
                    ' window title set in Finally.
                    For Each de As KeyValuePair(Of String, Integer) In sDatabaseAndTotalSizeMB
                        Dim dbMbSize As Double = de.Value
                        dGrandTotalMB += dbMbSize

                        ' The opening parenthesis is closed by whichever branch below runs.
                        sText = " (total Database space: " & dlc.getBestSizeUnit(dbMbSize * 1024, 2) & ""

                        If dtDrivesAndDiskFreeSpace IsNot Nothing And FillTreeHierarchy = EnumFillTreeHierarchy.HardDriveHierarchy Then
                            ' The filter looks up the drive letter, for example drive='C', and the
                            ' first match's column 1 is read as free megabytes. A drive with no
                            ' row gets only the closing parenthesis.
                            Dim dat() As DataRow = dtDrivesAndDiskFreeSpace.Select("drive='" & de.Key & "'")
                            If dat IsNot Nothing Then
                                If dat.Length > 0 Then
                                    Dim fSpaceMb As Long = dat(0)(1)
                                    sText = sText & ", free disk space: " & dlc.getBestSizeUnit(fSpaceMb * 1024, 2) & ")"
                                Else
                                    sText = sText & ")"
                                End If
                            End If

                        Else
                            sText = sText & ")"
                        End If

                        ' For example, "C:\" becomes "C:\ (total Database space: …, free disk
                        ' space: …)".
                        .Nodes(de.Key).Text = .Nodes(de.Key).Text & sText
                    Next

                End With

            Else

                ' The saved clones are attached directly, and Finally then replaces the cache with
                ' fresh clones of them.
                TheTree.Nodes.Clear()

                If FillTreeHierarchy = EnumFillTreeHierarchy.DatabaseHierarchy Then
                    TheTree.Nodes.AddRange(Nodes_DatabaseHierarchy)
                ElseIf FillTreeHierarchy = EnumFillTreeHierarchy.HardDriveHierarchy Then
                    TheTree.Nodes.AddRange(Nodes_HardDriveHierarchy)
                End If

            End If

            ' Only set when the Try body finishes, and it gates saving clones in Finally.
            IsFillCompleted = True

        Catch ex As Exception

            ' The error is reported and a modal popup is shown, then the exception is rethrown to
            ' the caller after Finally runs.
            ReportError(ex, "", LogSeverity_Enum.Critical, False, Nothing)

            Me.IsTreeFilling = False

            TheTree.ResumeLayout()

            pLoading.Visible = False
            Dim str As String = ex.Message

            ' A bare null-reference message is replaced by the inner exception's message, or by a
            ' generic server message if that also is a null reference.
            If str = "Object reference not set to an instance of an object." Then
                If Not ex.InnerException Is Nothing Then
                    str = ex.InnerException.Message
                End If
                If str = "Object reference not set to an instance of an object." Then
                    str = "Could not get data from server"
                End If
            End If

            Dim ms As String = "Oops!" & vbNewLine & "Could not load data" & vbNewLine & "(Exception message: " & str & ")" & vbNewLine & "Please check application's log for more details"
            Dim poup As New DLPopup With {.PopupMethod = DLPopup.PopupMethod_Enum.ShowDialog, .PopupMessageStyle = DLPopup.MessageStyle_Enum.Warning, .PopupColorStyle = ColorStyle_Enum.Black, .PopupMessage = ms, .PopupTitle = "Abort! Abort!"}
            poup.ShowDialog()
            Throw ex

        Finally

            Dim serverAddress = sqlConn.Settings.Server_Address
            ' A "." server address is shown as "(localhost)" in the title.
            If serverAddress = "." Then
                serverAddress = "(localhost)"
            End If


            ' On the cache path dGrandTotalMB stays 0, so the title keeps its previous text.
            If dGrandTotalMB > 0# Then
                Me.Text = "Database Space Explorer - " & serverAddress & " - Total Database Space: " & dlc.getBestSizeUnit(dGrandTotalMB * 1024, 2)
            End If

            dl.LabelFade(lblLoading, Color.RoyalBlue, Color.Transparent, False)
            dl = Nothing
            pLoading.Visible = False
            btnChangeDatabaseNew.Enabled = True

            ' This saves the tree for the next non-forced fill of this hierarchy. It runs in
            ' Finally, also on the cache path, but only when the fill completed without an error.
            If IsFillCompleted AndAlso FillTreeHierarchy = EnumFillTreeHierarchy.DatabaseHierarchy Then
                Nodes_DatabaseHierarchy = TheTree.CloneNodes(Nothing)
            ElseIf IsFillCompleted AndAlso FillTreeHierarchy = EnumFillTreeHierarchy.HardDriveHierarchy Then
                Nodes_HardDriveHierarchy = TheTree.CloneNodes(Nothing)
            End If

            pLoading.Visible = False
            optHierarchyDatabase.Enabled = True
            optHierarchyHardDrive.Enabled = True
            btnRefreshNew.Enabled = True
            btnChangeDatabase.Enabled = True
            btnQuickSearch.Enabled = True
            txtQuickSearch.Enabled = True

            TheTree.ResumeLayout()

            Me.IsTreeFilling = False

            ' A pending quick-search text triggers refreshBackgroundTables once the tree is ready.
            If txtQuickSearch.Text <> "" Then
                refreshBackgroundTables()
            End If

        End Try
        IsTreeFilling = False
    End Sub

#End Region

    Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown

    End Sub

    ''' <summary>
    ''' Returns the row for tableName from a per-database table list cached in _dtAllTableDetails.
    ''' The connection runs synchronously during the call and Finally sets AsyncConnection back to
    ''' True. On any exception it retries once with forceRefresh, which discards the cached list,
    ''' and a second failure returns Nothing.
    ''' </summary>
    Private Function _PopulateTableDetails(ByVal sDatabase As String, ByVal tableName As String, Optional ByVal forceRefresh As Boolean = False) As DataRow

        Dim SSVal As String = ""

        Try

            sqlConn.Settings.AsyncConnection = False

            If forceRefresh = True Then
                If _dtAllTableDetails.ContainsKey(sDatabase) Then
                    _dtAllTableDetails.Remove(sDatabase)
                End If
            End If

            If Not _dtAllTableDetails.ContainsKey(sDatabase) Then

                SSVal = "Filling DataTable"

                ' An empty placeholder table is stored before the query. If GetTables throws, that
                ' placeholder stays until the forced retry removes it.
                _dtAllTableDetails.Add(sDatabase, New DataTable)

                ' The connection string is rebuilt only when the target database differs from the
                ' current setting.
                If Not sqlConn.Settings.Database = sDatabase Then
                    SSVal = "Building new connection string"
                    sqlConn.Settings.Database = sDatabase
                    sqlConn.ConnectionString = sqlConn.BuildConnectionString(True, EnumSQLServerConnectionStringProvider.SqlClient)
                End If

                SSVal = "sqlConn.GetTables(True)"

                WriteDebug("Getting table list for " & sDatabase, LogSeverity_Enum.Debug, "")

                Dim _dt As DataTable = sqlConn.GetTables(True, True)

                WriteDebug(sDatabase & " contains " & _dt.Rows.Count.ToString & " table/s", LogSeverity_Enum.Debug, "")

                SSVal = "_dtAllTableDetails(sDatabase) = _dt"
                _dtAllTableDetails(sDatabase) = _dt

            End If

            SSVal = "_drReturn() As DataRow..."

            ' Spins with DoEvents while the entry is Nothing, and continues as soon as any table
            ' is stored.
            While _dtAllTableDetails(sDatabase) Is Nothing
                Application.DoEvents()
            End While

            ' Every "dbo." is removed before matching, so "dbo.Orders" selects table_name =
            ' 'Orders'. No match makes _drl(0) throw, which sends control to the retry path.
            Dim _drl() As DataRow = _dtAllTableDetails(sDatabase).Select("table_name = '" & Replace(tableName, "dbo.", "") & "'")
            SSVal = "Returning Value"
            Return _drl(0)

        Catch ex As Exception

            ReportError(ex, SSVal, LogSeverity_Enum.Critical, False, Nothing)

            If forceRefresh = True Then
                WriteDebug("PopulateTableDetails: Got an exception: " & ex.Message & " , after retry. returning nothing", LogSeverity_Enum.Error, "")
                Return Nothing
            Else
                WriteDebug("PopulateTableDetails: Got an exception: " & ex.Message & " , retrying (once)", LogSeverity_Enum.Error, "")
                Return _PopulateTableDetails(sDatabase, tableName, True)
            End If

        Finally

            sqlConn.Settings.AsyncConnection = True

        End Try

    End Function

    ''' <summary>
    ''' Switches sqlConn to dbName and returns the 10 largest tables.
    ''' </summary>
    Private Function _getTopXTablesBySize(ByVal dbName As String) As DataTable

        sqlConn.Settings.Database = dbName

        Return sqlConn.GetTopSizeTables(10)
    End Function
    ''' <summary>
    ''' Get top X database Tables by Popularity
    ''' </summary>
    ''' <param name="dbName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function _getTopTablesByPopularity(ByVal dbName As String) As DataTable

        ' The popularity query text comes from application settings and runs against dbName.
        Dim sql As String = My.Settings.sql_tables_popularity.ToString

        sqlConn.Settings.Database = dbName

        Return sqlConn.OpenDataTableAsync(sql, "", -1, False)
    End Function
    ''' <summary>
    ''' Get top X database Tables by Usage
    ''' </summary>
    ''' <param name="dbName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function _getTopXTablesByRank(ByVal dbName As String, Optional ByVal TableRankType As TableRankTypeEnum = TableRankTypeEnum.Readed) As DataTable

        ' Ranks by TableRankTypeEnum.Readed unless told otherwise and returns the top 10.
        sqlConn.Settings.Database = dbName

        Return sqlConn.GetTopRankUsageTables(10, TableRankType)
    End Function
    ''' <summary>
    ''' Switches sqlConn to dbName as a side effect before listing.
    ''' </summary>
    Private Function _getOrphanTables(ByVal dbName As String) As DataTable

        sqlConn.Settings.Database = dbName

        Return sqlConn.GetOrphanTablesList()
    End Function
    ''' <summary>
    ''' Switches sqlConn to dbName as a side effect before listing unused indexes.
    ''' </summary>
    Private Function _getUnusedIndexes(ByVal dbName As String) As DataTable

        sqlConn.Settings.Database = dbName

        Return sqlConn.GetUnusedIndexList(Nothing)
    End Function

    ''' <summary>
    ''' Walks from tn itself up through its parents and returns the Tag of the first node whose
    ''' SelectedImageKey is "database", after removing any "database::" text. It returns Nothing
    ''' when no such node exists. For a placeholder under C, Sales and PRIMARY in drive mode, it
    ''' passes PRIMARY and stops at Sales.
    ''' </summary>
    Private Function GetDatabaseNameFromTreeParent(ByVal tn As TreeNode) As String
        GetDatabaseNameFromTreeParent = Nothing
        Dim CurNode As TreeNode = tn

        Dim isFound As Boolean = False

        While isFound = False And CurNode.Level >= 0 And CurNode IsNot Nothing
            If CurNode.SelectedImageKey = "database" Then
                GetDatabaseNameFromTreeParent = Replace(CurNode.Tag.ToString, "database::", "")
                isFound = True
            End If

            CurNode = CurNode.Parent

            If CurNode Is Nothing Then
                Exit While
            End If
        End While
    End Function

    Private Function IsSystemDatabase(ByVal sDatabase As String) As Boolean
        IsSystemDatabase = False

        ' An exact, case-sensitive match against four system database names.
        If sDatabase = "master" Or sDatabase = "model" Or sDatabase = "tempdb" Or sDatabase = "msdb" Then
            IsSystemDatabase = True
        End If
    End Function


    ''' <summary>
    ''' Calls from other threads are re-invoked on the UI thread. Tables are added only to an empty
    ''' "ExpandFilegroup" placeholder outside the system databases, so repeated clicks load once.
    ''' </summary>
    Private Sub PopulateNodeTableNames(ByVal _tn As TreeNode, Optional ByVal sDatabase As String = Nothing)

        If Me.InvokeRequired Then
            Me.Invoke(New populateNodeTableNames_Delegate(AddressOf PopulateNodeTableNames), _tn, sDatabase)
        Else

            ' The ExpandFilegroup branch below recomputes the name from the tree, so a passed
            ' sDatabase has no effect there.
            If sDatabase Is Nothing Then
                sDatabase = GetDatabaseNameFromTreeParent(_tn)
            End If

            If _tn.Tag = "ExpandFilegroup" Then
                ' GetNodeCount(True) counts all descendants, so once tables are added this branch
                ' is skipped.
                If _tn.GetNodeCount(True) = 0 Then

                    'expand the file group
                    sDatabase = GetDatabaseNameFromTreeParent(_tn)

                    If IsSystemDatabase(sDatabase) = False Then

                        Dim imFG As String = _tn.Parent.Text

                        If Not sqlConn.Settings.Database = sDatabase Then
                            sqlConn.Settings.Database = sDatabase

                            sqlConn.ConnectionString = sqlConn.BuildConnectionString(True, EnumSQLServerConnectionStringProvider.SqlClient)
                        End If

                        ' The placeholder's parent is the filegroup node, whose Text is the
                        ' filegroup name.
                        Dim _dt As DataTable = sqlConn.GetTableListForFileGroup(imFG)

                        If _tn.Nodes.Count = 0 Then

                            Dim imType As String = ""

                            For ip As Integer = 0 To _dt.Rows.Count - 1
                                Dim TableTn As TreeNode = _tn.Nodes.Add(_dt.Rows(ip)("table_name"))
                                ' Each table node's Tag is "table::" plus the table name.
                                TableTn.Tag = "table::" & _dt.Rows(ip)("table_name")
                                imType = "table"
                                If _dt.Rows(ip)("is_compressed") = 1 Then
                                    imType = "table_compressed"
                                End If

                                ' The partitioned check runs after the compressed check, so a
                                ' table that is both gets the partitioned icon.
                                If _dt.Rows(ip)("is_partitioned") = 1 Then
                                    imType = "table_partitioned"
                                End If

                                TableTn.ImageKey = imType
                                TableTn.SelectedImageKey = imType

                            Next

                            Exit Sub

                        End If
                    End If
                End If

            End If
        End If
    End Sub
End Class
