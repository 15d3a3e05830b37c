' Handles a click on a node in TreeView1, the database explorer tree. It first points the shared
' sqlConn at the database found above the clicked node and fills that node's table names. It then
' branches on text markers in the node's Tag string. An "Analysis::" node gets seven report child
' nodes. Each report node fills its children from a DataTable query, once, while its icon shows a
' wait animation. A "table::" node is passed to populateNodeTableDetails. Report rows are tagged
' "table::" too, so clicking one later comes back through this same method and shows its details.
Imports DLCoreEngineCs.DLControlExtender
Imports Ascend
Imports GalteZa.Common
Imports GalteZa.DLCore
Imports GalteZa.ExtensionServices
Imports GalteZa.SqlLib
Imports GalteZa.DLLogger
Imports GalteZaUC.UserControls
Imports System.Windows.Forms.DataVisualization.Charting
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads TreeView1.SelectedNode, not a node argument, so the node must already be selected when
    ''' this runs. The Tag blocks below run one after another in a single pass. Their prefixes do
    ''' not overlap: "HighRankTablesRead::" does not contain "HighRankTables::", because "Read"
    ''' follows "HighRankTables". At most one report block therefore fires per click.
    ''' </summary>
    Private Sub _HandleTreeClicks(FillTreeHierarchy As EnumFillTreeHierarchy)
        Dim SelNode As TreeNode = TreeView1.SelectedNode
        Dim currentDBName As String = ""
        Dim LoadingExecuted As Boolean = False
        Try
            ' Exits before SuspendLayout, so an empty selection never leaves the tree's layout
            ' suspended.
            If SelNode Is Nothing Then Exit Sub
            SelNode.TreeView.SuspendLayout()

            If SelNode Is Nothing Then Exit Sub
            ' The database name comes from the node's ancestors rather than from the node itself.
            ' This is why a report or table node deep in the tree still runs its queries against
            ' the database it sits under.
            currentDBName = GetDatabaseNameFromTreeParent(SelNode)

            'set global sql conn object to current db
            sqlConn.Settings.Database = currentDBName

            'first see if node clicked is a table node to populate the tree with the dropdown for it
            PopulateNodeTableNames(SelNode, currentDBName)

            ' A node with no Tag, such as the "info" rows added under unused indexes, does no
            ' query. Only the layout is resumed for it.
            If SelNode.Tag IsNot Nothing Then

                ' Filling happens only while the report node has no children. The first click
                ' queries and fills it, and later clicks on a filled node do nothing here. To
                ' force a refresh, the node's children must be cleared first.
                If SelNode.Tag.ToString.Contains("LargestTables::") And SelNode.Nodes.Count = 0 And LoadingExecuted = False Then
                    LoadingExecuted = True
                    ' Records the node and its current icon keys so the wait animation can cycle
                    ' through lstWaitIcons and then restore the original icon.
                    Dim aniInfo As New DLTreeViewExtender.NodeAnimationStruct
                    aniInfo.TheNode = SelNode
                    aniInfo.OriginalImageKey = SelNode.ImageKey
                    aniInfo.OriginalSelectedImageKey = SelNode.SelectedImageKey
                    aniInfo.AnimatedImageKeys = lstWaitIcons
                    ' This method only ever uses slot 0 of AnimatedNodes. It appends when the list
                    ' is empty and otherwise overwrites the entry there, so the list keeps one
                    ' entry from here. This holds even if an earlier load failed before its Remove
                    ' ran.
                    If TreeView1.AnimatedNodes.Count = 0 Then
                        TreeView1.AnimatedNodes.Add(aniInfo)
                    Else
                        TreeView1.AnimatedNodes(0) = aniInfo
                    End If
                    TreeView1.AnimateTreeIconStart(0)

                    Dim LargestTables As DataTable
                    ' Removing the prefix leaves the suffix that the "Analysis::" block copied
                    ' from its own Tag. For example, a Tag of "LargestTables::X" passes "X" to the
                    ' query.
                    Dim tagStr As String = SelNode.Tag.ToString.Replace("LargestTables::", "")
                    Dim str As String = ""
                    LargestTables = _getTopXTablesBySize(tagStr)
                    ' Checked again after the query, so children are never added twice to a node
                    ' that gained children in the meantime.
                    If SelNode.Nodes.Count = 0 Then

                        For i As Integer = 0 To LargestTables.Rows.Count - 1
                            ' Two-digit rank. Row index 0 gives "01" and index 9 gives "10". A
                            ' table with 100 or more rows would give three digits, because PadLeft
                            ' never truncates.
                            Dim ValNum As String = (i + 1).ToString.PadLeft(2, "0")
                            str = DLC.getBestSizeUnit(LargestTables.Rows(i)("total_size_kb"), 2)
                            ' Builds the label. For example, rank 1, table Orders and a ratio of
                            ' 12.3456 give "01: [Orders], <size>, 12.35% out of total database",
                            ' where <size> is the text from getBestSizeUnit.
                            Dim temp As String = ValNum & ": [" & LargestTables.Rows(i)("table_name") & "], " & str & ", " & Math.Round(LargestTables.Rows(i).Item("table_size_total_size_ratio"), 2) & "% out of total database"
                            Dim r As TreeNode = SelNode.Nodes.Add(temp)
                            Dim tablekey As String = "table"
                            ' The two checks run in order, so a table flagged both compressed and
                            ' partitioned ends up with the "table_partitioned" icon. Comparing the
                            ' Object cell to 1 relies on late binding, and a DBNull cell would
                            ' fail here.
                            If LargestTables.Rows(i).Item("is_compressed") = 1 Then
                                tablekey = "table_compressed"
                            End If
                            If LargestTables.Rows(i).Item("is_partitioned") = 1 Then
                                tablekey = "table_partitioned"
                            End If
                            r.ImageKey = tablekey
                            r.SelectedImageKey = tablekey
                            ' The tag uses the first column by position, not the "table_name"
                            ' column. The "table::" prefix is what routes a later click on this
                            ' row to populateNodeTableDetails.
                            r.Tag = "table::" & LargestTables.Rows(i).Item(0)
                        Next
                    End If
                    ' Stops the animation before removing its entry, so the original icon keys
                    ' saved above are restored on the node.
                    TreeView1.AnimateTreeIconStop()
                    TreeView1.AnimatedNodes.Remove(aniInfo)
                    LoadingExecuted = False
                End If

                If SelNode.Tag.ToString.Contains("HighRankTables::") And SelNode.Nodes.Count = 0 And LoadingExecuted = False Then
                    LoadingExecuted = True
                    Dim aniInfo As New DLTreeViewExtender.NodeAnimationStruct
                    aniInfo.TheNode = SelNode
                    aniInfo.OriginalImageKey = SelNode.ImageKey
                    aniInfo.OriginalSelectedImageKey = SelNode.SelectedImageKey
                    aniInfo.AnimatedImageKeys = lstWaitIcons
                    If TreeView1.AnimatedNodes.Count = 0 Then
                        TreeView1.AnimatedNodes.Add(aniInfo)
                    Else
                        TreeView1.AnimatedNodes(0) = aniInfo
                    End If
                    TreeView1.AnimateTreeIconStart(0)
                    Dim HighRankTables As DataTable
                    Dim tagStr As String = SelNode.Tag.ToString.Replace("HighRankTables::", "")
                    Dim str As String = ""

                    ' WriteOrRead ranking. Each label shows the "last_updated" value plus
                    ' "table_rank_total" formatted by getBestTimeUnit with 0 as its second
                    ' argument.
                    HighRankTables = _getTopXTablesByRank(tagStr, TableRankTypeEnum.WriteOrRead)
                    If SelNode.Nodes.Count = 0 Then
                        For i As Integer = 0 To HighRankTables.Rows.Count - 1
                            Dim ValNum As String = (i + 1).ToString.PadLeft(2, "0")
                            str = DLC.getBestSizeUnit(HighRankTables.Rows(i)("total_size_kb"), 2)
                            ' For example, rank 3 gives "03: [T], Last Read/Write:<last_updated>
                            ' (<time>)". The size in str is not part of this label.
                            Dim temp As String = ValNum & ": [" & HighRankTables.Rows(i)("table_name") & "], Last Read/Write:" & HighRankTables.Rows(i)("last_updated") & " (" & DLC.getBestTimeUnit(HighRankTables.Rows(i)("table_rank_total"), 0) & ")"
                            Dim r As TreeNode = SelNode.Nodes.Add(temp)
                            Dim tablekey As String = "table"
                            If HighRankTables.Rows(i).Item("is_compressed") = 1 Then
                                tablekey = "table_compressed"
                            End If
                            If HighRankTables.Rows(i).Item("is_partitioned") = 1 Then
                                tablekey = "table_partitioned"
                            End If
                            r.ImageKey = tablekey
                            r.SelectedImageKey = tablekey
                            r.Tag = "table::" & HighRankTables.Rows(i).Item(0)
                        Next
                    End If
                    TreeView1.AnimateTreeIconStop()
                    TreeView1.AnimatedNodes.Remove(aniInfo)
                    LoadingExecuted = False
                End If

                If SelNode.Tag.ToString.Contains("HighRankTablesRead::") And SelNode.Nodes.Count = 0 And LoadingExecuted = False Then
                    LoadingExecuted = True
                    Dim aniInfo As New DLTreeViewExtender.NodeAnimationStruct
                    aniInfo.TheNode = SelNode
                    aniInfo.OriginalImageKey = SelNode.ImageKey
                    aniInfo.OriginalSelectedImageKey = SelNode.SelectedImageKey
                    aniInfo.AnimatedImageKeys = lstWaitIcons
                    If TreeView1.AnimatedNodes.Count = 0 Then
                        TreeView1.AnimatedNodes.Add(aniInfo)
                    Else
                        TreeView1.AnimatedNodes(0) = aniInfo
                    End If
                    TreeView1.AnimateTreeIconStart(0)

                    Dim HighRankTables As DataTable
                    Dim tagStr As String = SelNode.Tag.ToString.Replace("HighRankTablesRead::", "")
                    Dim str As String = ""
                    ' Same as the combined ranking, but with OnlyRead and the "table_rank_read"
                    ' column as the time shown.
                    HighRankTables = _getTopXTablesByRank(tagStr, TableRankTypeEnum.OnlyRead)
                    If SelNode.Nodes.Count = 0 Then
                        For i As Integer = 0 To HighRankTables.Rows.Count - 1
                            Dim ValNum As String = (i + 1).ToString.PadLeft(2, "0")
                            str = DLC.getBestSizeUnit(HighRankTables.Rows(i)("total_size_kb"), 2)
                            Dim temp As String = ValNum & ": [" & HighRankTables.Rows(i)("table_name") & "], Last Read:" & DLC.getBestTimeUnit(HighRankTables.Rows(i)("table_rank_read"), 0)
                            Dim r As TreeNode = SelNode.Nodes.Add(temp)
                            Dim tablekey As String = "table"
                            If HighRankTables.Rows(i).Item("is_compressed") = 1 Then
                                tablekey = "table_compressed"
                            End If
                            If HighRankTables.Rows(i).Item("is_partitioned") = 1 Then
                                tablekey = "table_partitioned"
                            End If
                            r.ImageKey = tablekey
                            r.SelectedImageKey = tablekey
                            r.Tag = "table::" & HighRankTables.Rows(i).Item(0)
                        Next
                    End If
                    TreeView1.AnimateTreeIconStop()
                    TreeView1.AnimatedNodes.Remove(aniInfo)
                    LoadingExecuted = False
                End If

                If SelNode.Tag.ToString.Contains("HighRankTablesWrite::") And SelNode.Nodes.Count = 0 And LoadingExecuted = False Then
                    LoadingExecuted = True
                    Dim aniInfo As New DLTreeViewExtender.NodeAnimationStruct
                    aniInfo.TheNode = SelNode
                    aniInfo.OriginalImageKey = SelNode.ImageKey
                    aniInfo.OriginalSelectedImageKey = SelNode.SelectedImageKey
                    aniInfo.AnimatedImageKeys = lstWaitIcons
                    If TreeView1.AnimatedNodes.Count = 0 Then
                        TreeView1.AnimatedNodes.Add(aniInfo)
                    Else
                        TreeView1.AnimatedNodes(0) = aniInfo
                    End If
                    TreeView1.AnimateTreeIconStart(0)
                    Dim HighRankTables As DataTable
                    Dim tagStr As String = SelNode.Tag.ToString.Replace("HighRankTablesWrite::", "")
                    Dim str As String = ""
                    ' Write-only counterpart. It uses OnlyWrite and shows "table_rank_write".
                    HighRankTables = _getTopXTablesByRank(tagStr, TableRankTypeEnum.OnlyWrite)
                    If SelNode.Nodes.Count = 0 Then
                        For i As Integer = 0 To HighRankTables.Rows.Count - 1
                            Dim ValNum As String = (i + 1).ToString.PadLeft(2, "0")
                            str = DLC.getBestSizeUnit(HighRankTables.Rows(i)("total_size_kb"), 2)
                            Dim temp As String = ValNum & ": [" & HighRankTables.Rows(i)("table_name") & "], Last Write:" & DLC.getBestTimeUnit(HighRankTables.Rows(i)("table_rank_write"), 0)
                            Dim r As TreeNode = SelNode.Nodes.Add(temp)
                            Dim tablekey As String = "table"
                            If HighRankTables.Rows(i).Item("is_compressed") = 1 Then
                                tablekey = "table_compressed"
                            End If
                            If HighRankTables.Rows(i).Item("is_partitioned") = 1 Then
                                tablekey = "table_partitioned"
                            End If
                            r.ImageKey = tablekey
                            r.SelectedImageKey = tablekey
                            r.Tag = "table::" & HighRankTables.Rows(i).Item(0)
                        Next
                    End If
                    TreeView1.AnimateTreeIconStop()
                    TreeView1.AnimatedNodes.Remove(aniInfo)
                    LoadingExecuted = False
                End If


                If SelNode.Tag.ToString.Contains("HighRankTablesPopularity::") And SelNode.Nodes.Count = 0 And LoadingExecuted = False Then
                    LoadingExecuted = True
                    Dim aniInfo As New DLTreeViewExtender.NodeAnimationStruct
                    aniInfo.TheNode = SelNode
                    aniInfo.OriginalImageKey = SelNode.ImageKey
                    aniInfo.OriginalSelectedImageKey = SelNode.SelectedImageKey
                    aniInfo.AnimatedImageKeys = lstWaitIcons
                    If TreeView1.AnimatedNodes.Count = 0 Then
                        TreeView1.AnimatedNodes.Add(aniInfo)
                    Else
                        TreeView1.AnimatedNodes(0) = aniInfo
                    End If
                    TreeView1.AnimateTreeIconStart(0)
                    Dim HighRankTables As DataTable
                    Dim tagStr As String = SelNode.Tag.ToString.Replace("HighRankTablesPopularity::", "")
                    Dim str As String = ""

                    ' The popularity result carries no sizes. GetTables is therefore called once
                    ' for the whole load, and each row looks up its size in that table.
                    HighRankTables = _getTopTablesByPopularity(tagStr)
                    Dim allTables As DataTable = sqlConn.GetTables(True, True)
                    If SelNode.Nodes.Count = 0 Then
                        For i As Integer = 0 To HighRankTables.Rows.Count - 1
                            Dim ValNum As String = (i + 1).ToString.PadLeft(2, "0")
                            ' Every "dbo." is stripped before matching, because the filter
                            ' compares against the bare table names in allTables. For example,
                            ' "dbo.Orders" becomes the filter "table_name='Orders'".
                            Dim seaStr As String = "table_name='" & Replace(HighRankTables.Rows(i).Item("table_name"), "dbo.", "") & "'"
                            Dim foundRows() As DataRow = allTables.Select(seaStr)
                            ' When no row matches, str is reset, so the label shows no size.
                            str = ""
                            ' Only the first matching row's "total_size_kb" is used.
                            If foundRows.Count > 0 Then
                                str = DLC.getBestSizeUnit(foundRows(0).Item("total_size_kb"), 2)
                            End If
                            ' Shows the score, foreign key count, referencing object count and
                            ' size. Size is blank when no size row matched.
                            Dim temp As String = ValNum & ": [" & HighRankTables.Rows(i).Item("table_name") & "], Score: " & HighRankTables.Rows(i).Item("score") & ", Referencing FK's: " & HighRankTables.Rows(i).Item("ref_fk") & ", Referencing Objects: " & HighRankTables.Rows(i).Item("ref_objects") & ", Size: " & str
                            Dim r As TreeNode = SelNode.Nodes.Add(temp)
                            ' Popularity rows always get the plain "table" icon, whatever their
                            ' compression or partitioning.
                            r.ImageKey = "table"
                            r.SelectedImageKey = "table"
                            r.Tag = "table::" & HighRankTables.Rows(i).Item(0)
                            ' Pumps the Windows message queue after each row, so the wait icon and
                            ' new nodes repaint during a long fill.
                            Application.DoEvents()
                        Next
                    End If
                    TreeView1.AnimateTreeIconStop()
                    TreeView1.AnimatedNodes.Remove(aniInfo)
                    LoadingExecuted = False
                End If

                If SelNode.Tag.ToString.Contains("OrphanTables::") And SelNode.Nodes.Count = 0 And LoadingExecuted = False Then
                    LoadingExecuted = True
                    Dim aniInfo As New DLTreeViewExtender.NodeAnimationStruct
                    aniInfo.TheNode = SelNode
                    aniInfo.OriginalImageKey = SelNode.ImageKey
                    aniInfo.OriginalSelectedImageKey = SelNode.SelectedImageKey
                    aniInfo.AnimatedImageKeys = lstWaitIcons
                    If TreeView1.AnimatedNodes.Count = 0 Then
                        TreeView1.AnimatedNodes.Add(aniInfo)
                    Else
                        TreeView1.AnimatedNodes(0) = aniInfo
                    End If
                    TreeView1.AnimateTreeIconStart(0)
                    Dim OrphanTables As DataTable
                    Dim tagStr As String = SelNode.Tag.ToString.Replace("OrphanTables::", "")

                    ' Orphan rows carry no rank number. Their label reads the "TableName" column,
                    ' while the tag reads column 0.
                    OrphanTables = _getOrphanTables(tagStr)
                    If SelNode.Nodes.Count = 0 Then
                        For i As Integer = 0 To OrphanTables.Rows.Count - 1
                            Dim temp As String = "[" & OrphanTables.Rows(i).Item("TableName") & "], Last updated:" & OrphanTables.Rows(i).Item("last_updated")
                            Dim r As TreeNode = SelNode.Nodes.Add(temp)
                            r.ImageKey = "table"
                            r.SelectedImageKey = "table"
                            r.Tag = "table::" & OrphanTables.Rows(i).Item(0)
                        Next
                    End If
                    TreeView1.AnimateTreeIconStop()
                    TreeView1.AnimatedNodes.Remove(aniInfo)
                    LoadingExecuted = False
                End If

                If SelNode.Tag.ToString.Contains("UnusedIndexes::") And SelNode.Nodes.Count = 0 And LoadingExecuted = False Then
                    LoadingExecuted = True
                    Dim aniInfo As New DLTreeViewExtender.NodeAnimationStruct
                    aniInfo.TheNode = SelNode
                    aniInfo.OriginalImageKey = SelNode.ImageKey
                    aniInfo.OriginalSelectedImageKey = SelNode.SelectedImageKey
                    aniInfo.AnimatedImageKeys = lstWaitIcons
                    If TreeView1.AnimatedNodes.Count = 0 Then
                        TreeView1.AnimatedNodes.Add(aniInfo)
                    Else
                        TreeView1.AnimatedNodes(0) = aniInfo
                    End If
                    TreeView1.AnimateTreeIconStart(0)
                    Dim UnusedIndexes As DataTable
                    Dim tagStr As String = SelNode.Tag.ToString.Replace("UnusedIndexes::", "")
                    UnusedIndexes = _getUnusedIndexes(tagStr)
                    If SelNode.Nodes.Count = 0 Then
                        Dim temp As String
                        Dim prefix As String
                        ' The pad width is the digit count of the row total. For example, 7 rows
                        ' give width 1 ("1:" to "7:"), and 120 rows give width 3 ("001:" to
                        ' "120:"). The width is kept as a String and converted back for PadLeft.
                        Dim indexes As Integer = UnusedIndexes.Rows.Count
                        prefix = indexes.ToString.Length
                        ' The same variable is then reused as the last row index for the loop
                        ' bound.
                        indexes = UnusedIndexes.Rows.Count - 1
                        For i As Integer = 0 To indexes
                            ' The index size comes from the "index_size_k" column, passed to
                            ' getBestSizeUnit with 2 as in the table reports.
                            temp = (i + 1).ToString.PadLeft(prefix, "0") & ": " & UnusedIndexes.Rows(i).Item("index_name") & " (on " & UnusedIndexes.Rows(i).Item("table_name") & ") , Size: " & DLC.getBestSizeUnit(UnusedIndexes.Rows(i).Item("index_size_k"), 2)
                            Dim r As TreeNode = SelNode.Nodes.Add(temp)
                            r.ImageKey = "index"
                            r.SelectedImageKey = "index"
                            ' Tagged "index::" by index name. No branch in this method matches
                            ' that prefix, so clicking an index row only resumes layout.
                            r.Tag = "index::" & UnusedIndexes.Rows(i).Item("index_name")
                            ' The first child is the owning table with "dbo." removed. Its
                            ' "table::" tag lets a click on it open table details like any other
                            ' table node.
                            temp = Replace(UnusedIndexes.Rows(i).Item("table_name"), "dbo.", "")
                            Dim s As TreeNode = r.Nodes.Add(temp)
                            s.ImageKey = "table"
                            s.SelectedImageKey = "table"
                            s.Tag = "table::" & Replace(UnusedIndexes.Rows(i).Item("table_name"), "dbo.", "")
                            ' The read, write and statistics rows carry no Tag, so clicks on them
                            ' fall through the check on Tag at the top of the dispatch.
                            temp = "Total Reads:" & UnusedIndexes.Rows(i).Item("Total Reads")
                            Dim st As TreeNode = r.Nodes.Add(temp)
                            st.ImageKey = "info"
                            st.SelectedImageKey = "info"
                            temp = "Total Writes:" & UnusedIndexes.Rows(i).Item("Total Writes")
                            Dim ut As TreeNode = r.Nodes.Add(temp)
                            ut.ImageKey = "info"
                            ut.SelectedImageKey = "info"

                            temp = "Last Update Statistics:" & UnusedIndexes.Rows(i).Item("last_update_statistics")
                            Dim vt As TreeNode = r.Nodes.Add(temp)
                            vt.ImageKey = "info"
                            vt.SelectedImageKey = "info"
                        Next
                    End If
                    TreeView1.AnimateTreeIconStop()
                    TreeView1.AnimatedNodes.Remove(aniInfo)
                    LoadingExecuted = False
                End If

                ' Builds the report menu only once, while the node is empty. Every report child
                ' gets the Analysis node's suffix after its own prefix, which the report blocks
                ' above strip off again. Each child uses the "Report" icon for both normal and
                ' selected states. Its key is the prefix name.
                If SelNode.Tag.ToString.Contains("Analysis::") = True And SelNode.Nodes.Count = 0 Then
                    Dim tagStr As String = Replace(SelNode.Tag.ToString, "Analysis::", "")
                    Dim treeNd As TreeNode

                    ' The "Top 10" in these captions is display text only. The number of rows
                    ' shown is whatever the query returns.
                    treeNd = SelNode.Nodes.Add("LargestTables", "Top 10 Tables by Size", "Report", "Report")
                    treeNd.Tag = "LargestTables::" & tagStr

                    treeNd = SelNode.Nodes.Add("HighRankTablesRead", "Top 10 Tables by Last Read", "Report", "Report")
                    treeNd.Tag = "HighRankTablesRead::" & tagStr

                    treeNd = SelNode.Nodes.Add("HighRankTablesWrite", "Top 10 Tables by Last Write", "Report", "Report")
                    treeNd.Tag = "HighRankTablesWrite::" & tagStr

                    treeNd = SelNode.Nodes.Add("HighRankTables", "Top 10 Tables by Last Write or Read", "Report", "Report")
                    treeNd.Tag = "HighRankTables::" & tagStr

                    treeNd = SelNode.Nodes.Add("HighRankTablesPopularity", "Top Tables by Popularity", "Report", "Report")
                    treeNd.ToolTipText = "Popularity is calculated by Foreign keys as Referencing objects based formula"
                    treeNd.Tag = "HighRankTablesPopularity::" & tagStr

                    treeNd = SelNode.Nodes.Add("OrphanTables", "Orphan Tables (no dependencies, no foreign keys)", "Report", "Report")
                    treeNd.ToolTipText = "Tables that have no dependencies by other objects and not foreign keys to any other table"
                    treeNd.Tag = "OrphanTables::" & tagStr

                    treeNd = SelNode.Nodes.Add("UnusedIndexes", "Unused Indexes (possible redundant indexes, taking space)", "Report", "Report")
                    treeNd.ToolTipText = "redundant indexes which are not reported to be used (much) since last service restart"
                    treeNd.Tag = "UnusedIndexes::" & tagStr

                End If


                ' String.Contains is case-sensitive, so report tags such as "LargestTables::"
                ' (capital T) do not match. Only row and index-child tags starting "table::" reach
                ' here.
                If SelNode.Tag.ToString.Contains("table::") = True Then
                    ' SelNode is replaced by the node that populateNodeTableDetails returns. The
                    ' layout call below is made on that node's TreeView.
                    SelNode = populateNodeTableDetails(SelNode)
                End If
            End If

            ' Pairs with the SuspendLayout at the top on the normal path.
            SelNode.TreeView.ResumeLayout()
        Catch ex As Exception
            ' On any failure the animation is stopped and TreeView1's layout resumed before the
            ' error is logged. The exception is not rethrown, so the click handler ends normally.
            ' Nodes added before the failure stay in the tree and block a retry, since filling
            ' needs an empty node.
            TreeView1.AnimateTreeIconStop()
            TreeView1.ResumeLayout()
            ReportError(ex, "", LogSeverity_Enum.Error, False, Nothing)
        End Try
    End Sub

End Class
