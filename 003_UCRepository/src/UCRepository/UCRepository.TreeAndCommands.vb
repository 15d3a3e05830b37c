' Drives the repository tree control. It fills a tree of database servers and server groups from
' the repository collection. It also routes toolbar buttons, menu items and keyboard shortcuts to
' add, delete, edit, search, zoom and group-assignment actions. FillTree is the central path: it
' reloads settings, checks the repository connection, waits for the data-table loader, rebuilds
' every node, icon and search list, then rebuilds the assign-to-group submenu and may start the
' instant-groups workers. Repository change events, zoom and the configuration form all end in
' FillTree. Option Compare Text makes every = and <> string comparison and Select Case in this
' file ignore case.
Option Compare Text

Imports UCRepository.GalteZa
Imports UCRepository.GalteZa.Common.XMessageBox
Imports UCRepository.GalteZa.DLRepositoryCollection
Imports System.Windows.Forms

Namespace UCRepository
Partial Public Class UCRepository
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Reuses the single ConfigForm instance and builds a new one only when the old one has been
    ''' disposed, for example after the user closed it. The form is shown first and then placed
    ''' against the right edge of the host form, with the same top, so it opens beside the
    ''' repository window.
    ''' </summary>
    Private Sub ShowConfig()
        If ConfigForm.IsDisposed Then ConfigForm = New frmRepositoryConfigHost
        Dim parentform As Form
        parentform = Me.ParentForm
        ConfigForm.Show()
        ConfigForm.Left = parentform.Left + parentform.Width
        ConfigForm.Top = parentform.Top
    End Sub

    Private Sub btnConfig_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMore.ButtonClick
        ShowConfig()
    End Sub

    Private Sub ServerToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ServerToolStripMenuItem.Click
        _AddNewServerWindow(True)
    End Sub

    Private Sub DeleteServerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteServerToolStripMenuItem.Click, btnDelete.ButtonClick
        _DoDeleteSelectedObject()
    End Sub

    ''' <summary>
    ''' A selected server takes priority: when both a server and a group are selected, only the
    ''' server confirmation runs. With neither selected nothing happens.
    ''' </summary>
    Private Sub _DoDeleteSelectedObject()
        If selectedServer IsNot Nothing Then
            _confirmDeleteServer()
        ElseIf selectedGroup IsNot Nothing Then
            _confirmDeleteGroup()
        End If
    End Sub

    ''' <summary>
    ''' Position within the tree's highlighted search results. It is shared by the navigation
    ''' buttons, the Shift+comma and Shift+period shortcuts and the search box, which resets it to 0
    ''' for each new search.
    ''' </summary>
    Private _NodeNavigator As Int32 = 0
    ''' <summary>
    ''' Steps through the highlighted nodes without wrapping: forward stops at the last item and
    ''' backward at the first. The index is clamped into range first because the list may have
    ''' shrunk since the last step. Example with 3 highlighted nodes after a reset to 0: forward
    ''' selects index 1, then 2, then stays at 2, and backward from 2 goes to 1. The chosen node is
    ''' selected and scrolled into view.
    ''' </summary>
    Private Sub _SearchResultsTagNext(Optional bMoveForward As Boolean = True)
        'Multiselect of treenodes
        If TreeView1.HighlightedNodes Is Nothing Then Exit Sub
        With TreeView1.HighlightedNodes
            If .Count = 0 Then Exit Sub
            If _NodeNavigator > .Count - 1 Then _NodeNavigator = .Count - 1
            If bMoveForward Then
                If _NodeNavigator < (.Count - 1) Then
                    _NodeNavigator += 1

                End If
            Else
                If _NodeNavigator > 0 Then
                    _NodeNavigator -= 1
                End If
            End If

            TreeView1.SelectedNode = .Item(_NodeNavigator)
            TreeView1.SelectedNode.EnsureVisible()

        End With

    End Sub

    Private Sub btnSearchNavigateNext_ButtonClick(sender As System.Object, e As System.EventArgs) Handles btnSearchNavigateNext.ButtonClick
        _SearchResultsTagNext()
    End Sub

    Private Sub btnSearchNavigatePrev_ButtonClick(sender As System.Object, e As System.EventArgs) Handles btnSearchNavigatePrev.ButtonClick
        _SearchResultsTagNext(False)
    End Sub


    ''' <summary>
    ''' Shared by the control, the tree and the search box, so the shortcuts work wherever focus is
    ''' among them. Any exception is reported instead of propagating out of the key handler.
    ''' </summary>
    Private Sub Global_Control_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown, TreeView1.KeyDown, txtSuperSearch.KeyDown
        Try
            ' Delete only acts while the tree has focus, so pressing Delete while editing the
            ' search text does not remove a server or group.
            If e.KeyCode = Keys.Delete And TreeView1.Focused Then
                _DoDeleteSelectedObject()
            End If

            ' Shift-. into Shift>
            If e.KeyCode = Keys.OemPeriod And e.Shift = True Then
                _SearchResultsTagNext()
            End If

            ' Shift-, into Shift<
            If e.KeyCode = Keys.Oemcomma And e.Shift = True Then
                _SearchResultsTagNext(False)
            End If

            ' Alt+A opens the new-server window, Alt+G adds a group and Alt+S moves focus to the
            ' search box.
            If e.KeyCode = Keys.A And e.Alt = True Then
                _AddNewServerWindow(True)
            End If

            If e.KeyCode = Keys.G And e.Alt = True Then
                _DoAddNewGroup()
            End If

            If e.KeyCode = Keys.S And e.Alt = True Then
                txtSuperSearch.Focus()
            End If
        Catch ex As Exception
            ReportError(ex, "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)

        End Try
    End Sub


    Private Sub TreeView1_QueryContinueDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.QueryContinueDragEventArgs) Handles TreeView1.QueryContinueDrag

    End Sub


    Private Sub TreeView1_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseMove
        ' Shows the pointer position in tree client coordinates, formatted as X.Y, for example
        ' 35.120.
        txtMouseXY.Text = e.X & "." & e.Y
    End Sub

    ''' <summary>
    ''' A change to the group list forces FillTree to reload its data tables, while other changed
    ''' object types rebuild with the default reload setting. States other than StateChanged are
    ''' ignored.
    ''' </summary>
    Private Sub _RepositoryItems_RepositoryChanged(NewState As RepositoryState_Enum, WhichObjects As RepositoryType_Enum) Handles _RepositoryItems.RepositoryChanged
        If NewState = RepositoryState_Enum.StateChanged Then
            If WhichObjects = RepositoryType_Enum.Groups Then
                FillTree(True)
            Else
                FillTree()
            End If

        End If
    End Sub


    Private Sub btnEditServer_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditServer.ButtonClick
        getItemProperties()
    End Sub

    Private Sub PropertiesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PropertiesToolStripMenuItem.Click
        getItemProperties()
    End Sub


    Private Sub txtSuperSearch_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtSuperSearch.KeyUp
        ' Runs a search only on Enter with non-empty text. The match count goes to the label, the
        ' navigator index is reset to 0 for the new result list, and focus moves to the tree.
        If e.KeyCode = Keys.Enter And txtSuperSearch.Text <> "" Then
            Dim listResults As List(Of TreeNode)

            listResults = TreeView1.FindAll(txtSuperSearch.Text, True, False, True, False, Nothing, True, True, True, True, True, True, False)
            lblNumSearchResults.Text = listResults.Count
            _NodeNavigator = 0
            TreeView1.Select()
        End If
    End Sub

    Private Sub txtSuperSearch_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtSuperSearch.TextChanged
    End Sub

    ''' <summary>
    ''' Opens the suggestion box for the current search text at a point 14 pixels right of the
    ''' search box's left edge and 14 pixels below the bottom of the search panel.
    ''' </summary>
    Private Sub _textbox1Popup()
        Dim mypt As System.Drawing.Point
        With mypt
            .X = txtSuperSearch.Left + 14
            .Y = pSearchPanel.Top + pSearchPanel.Height + 14
        End With

        DlIntellisenseBox1.Popup(txtSuperSearch.Text, mypt)
    End Sub

    ''' <summary>
    ''' Copies the chosen suggestion into the search box, puts the caret after it and repeats the
    ''' Enter-key search. Unlike that path, it leaves the result-count label and the navigator index
    ''' unchanged.
    ''' </summary>
    Private Sub DlIntellisenseBox1_intellisenseItemSelected(itemKey As String) Handles DlIntellisenseBox1.intellisenseItemSelected
        txtSuperSearch.Text = itemKey
        txtSuperSearch.SelectionStart = txtSuperSearch.TextLength
        TreeView1.FindAll(txtSuperSearch.Text, True, False, True, False, Nothing, True, True, True, True, True, True, False)
    End Sub

    Private Sub mnuRepositoryConfiguration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRepositoryConfiguration.Click, mnuMain_Configuration.Click
        ShowConfig()
    End Sub

    Private Sub GroupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupToolStripMenuItem.Click
        _DoAddNewGroup()
    End Sub

    Private Sub btnAddGroup_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddGroup.ButtonClick
        _DoAddNewGroup()
    End Sub

    Public Sub AssignServerToGroup_Click(sender As Object, e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Rebuilds the assign-to-group submenu with one item per row of DT_Groups, in row order.
    ''' Clearing first keeps repeated FillTree calls from stacking duplicate items. Each item's text
    ''' is the group name, which mnuAssignServerToGroup_Click reads back as the group to assign.
    ''' </summary>
    Private Sub fillGroupsSubMenu()
        Dim mnuSub As ToolStripItem
        mnuAssignServerToGroup.DropDownItems.Clear()
        For QuickCount = 0 To DT_Groups.Rows.Count - 1
            mnuSub = mnuAssignServerToGroup.DropDownItems.Add(DT_Groups.Rows(QuickCount)("GroupName"))
            AddHandler mnuSub.Click, AddressOf mnuAssignServerToGroup_Click
        Next


    End Sub

    Private Sub DlWindowTitle1_Close_MouseClick(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent Closed()
    End Sub

    ''' <summary>
    ''' The group name comes from the clicked item's text, so it has to match the GroupName value
    ''' exactly as fillGroupsSubMenu wrote it.
    ''' </summary>
    Private Sub mnuAssignServerToGroup_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim thisGroupName As String = DirectCast(sender, ToolStripMenuItem).Text
        _RepositoryItems.serverGroupAssign(selectedServer, thisGroupName)
    End Sub

    Private Sub mnuUnassignServerFromGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuUnassignServerFromGroup.Click

        ' Only acts when the selected node has a parent, meaning a server listed under a group
        ' node. FillTree stores the group name in group-node tags, and any "/hl/" text in the tag
        ' is removed before the name is passed on.
        If TreeView1.SelectedNode.Parent IsNot Nothing Then
            Dim thisGroupName As String = Replace(CStr(TreeView1.SelectedNode.Parent.Tag), "/hl/", "")
            _RepositoryItems.serverGroupUnassign(selectedServer, thisGroupName)
        End If
    End Sub

    ''' <summary>
    ''' Server-only items are shown only while a server is selected. The server or group context
    ''' menu is then chosen by the selected node's ImageKey. A node whose key is none of the three
    ''' listed values leaves both menus as they were, and so does having no selected node.
    ''' </summary>
    Private Sub EnableDisableMenuByContext()
        If selectedServer IsNot Nothing Then
            mnuAssignServerToGroup.Visible = True
            mnuUnassignServerFromGroup.Visible = True

            ServerInfoToolStripMenuItem.Visible = True
        Else
            mnuAssignServerToGroup.Visible = False
            mnuUnassignServerFromGroup.Visible = False
            ServerInfoToolStripMenuItem.Visible = False
        End If

        If TreeView1.SelectedNode IsNot Nothing Then
            Select Case TreeView1.SelectedNode.ImageKey
                Case "Server", "Server_Opened"
                    cMenu_Server.Visible = True
                    cMenu_Group.Visible = False
                Case "Group"
                    cMenu_Server.Visible = False
                    cMenu_Group.Visible = True
            End Select
        End If

    End Sub

    Private Sub _RepositoryItems_RepositoryDeployCompleted() Handles _RepositoryItems.RepositoryDeployCompleted
        pProgressbarPanel.Visible = False
    End Sub

    ''' <summary>
    ''' Deploy start and completion events show and hide the same progress panel that
    ''' DeployRepositoryDatabase toggles.
    ''' </summary>
    Private Sub _RepositoryItems_RepositoryDeployStarted() Handles _RepositoryItems.RepositoryDeployStarted
        pProgressbarPanel.Visible = True
    End Sub

    ''' <summary>
    ''' Moves the progress bar to the reported percent; Item and OutOfItem are not used. Refresh and
    ''' DoEvents repaint and pump pending messages at once so the bar advances while the deployment
    ''' is still running. A percent outside the bar's Minimum to Maximum range makes the ProgressBar
    ''' throw.
    ''' </summary>
    Private Sub _RepositoryItems_SQLExecutionProgress(ByVal Item As Integer, ByVal OutOfItem As Integer, ByVal percent As Integer) Handles _RepositoryItems.SQLExecutionProgress
        pbProgress.Value = percent
        pbProgress.Refresh()
        DoEvents()
    End Sub

    Private Sub ConfigForm_AskingToCreateRepository(ByVal sqlConn As GalteZa.SqlLib) Handles ConfigForm.AskingToCreateRepository
        DeployRepositoryDatabase(sqlConn)

    End Sub

    ''' <summary>
    ''' Re-reads settings, then rebuilds the tree with a forced reload of the data tables.
    ''' </summary>
    Private Sub ConfigForm_AskingToReloadRepository() Handles ConfigForm.AskingToReloadRepository
        loadSettingsFromReg()
        FillTree(True)
    End Sub


    ''' <summary>
    ''' With newsize 0, the size is read from the TreeFontSize registry value and SaveToRegistry has
    ''' no effect. Any other size is applied and, when SaveToRegistry is True, stored as a DWord.
    ''' Only the size changes, since the tree keeps its font family. Errors are reported, not
    ''' thrown.
    ''' </summary>
    Private Sub setTreeFontSize(Optional newsize As Int32 = 0,  Optional SaveToRegistry As Boolean = True)
        Try
            If newsize = 0 Then
                newsize = Reg.GetValue("TreeFontSize", 12, True)
            Else
                If newsize = 0 Then newsize = 12
                If SaveToRegistry = True Then
                    Reg.SetValue("TreeFontSize", newsize, Microsoft.Win32.RegistryValueKind.DWord)
                End If
            End If

            Dim currentFamily As FontFamily
            currentFamily = TreeView1.Font.FontFamily
            TreeView1.Font = New Font(currentFamily, newsize)
        Catch ex As Exception
            ReportError(ex, "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)

        End Try

    End Sub

    Private Sub btnZoomIn_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnZoomIn.ButtonClick

        ZoomIn()
    End Sub

    Private Sub btnZoomOut_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnZoomOut.ButtonClick
        ZoomOut()
    End Sub

    Private Sub TreeView1_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TreeView1.KeyUp
        ' Enter behaves like a double-click when EnterActsAsDoubleClick is on and a server is
        ' selected. Because VB treats Nothing as an empty string in this comparison, a
        ' selectedServer of Nothing also blocks the connect.
        If e.KeyCode = Keys.Enter And EnterActsAsDoubleClick And selectedServer <> "" Then
            ConnectToSelectedItems(sender, e, True)
        End If

    End Sub

    ''' <summary>
    ''' Builds one connection object per server listed under the &lt;All&gt; group and collects them
    ''' in a single multiplier, which the status and version methods below query in one call. With
    ''' ignoreDefaultDatabase, SQL Server entries connect to master and MySQL entries to mysql
    ''' instead of their configured database. In that same branch only, a forceTimeoutSec above 0
    ''' overrides the connection timeout. On an exception the error is reported and the multiplier
    ''' is returned with the servers added so far.
    ''' </summary>
    Private Function getRepositoryAsSQLLibMultiplierObject(Optional ignoreDefaultDatabase As Boolean = False, Optional forceTimeoutSec As Int32 = -1) As GalteZa.SQLLibMultiplier
        Dim sqlMultiplier As New GalteZa.SQLLibMultiplier(MyLogger)
        Try
            Dim dtServers As DataTable = _RepositoryItems.ServersInGroup("<All>")
            For Each serverRow In dtServers.Rows
                Dim serverLib As New GalteZa.SqlLib(MyLogger)
                serverLib.Settings = RepositoryItems.serverDataRowToSqlLibSettings(serverRow)
                If ignoreDefaultDatabase Then
                    If serverLib.Settings.Server_Type = GalteZa.SQLLibConnectionSettings.Server_Type_Enum.Server_Type_SQLServer Then
                        serverLib.Settings.Database = "master"
                    ElseIf serverLib.Settings.Server_Type = GalteZa.SQLLibConnectionSettings.Server_Type_Enum.Server_Type_MySQL Then
                        serverLib.Settings.Database = "mysql"
                    End If
                    If forceTimeoutSec > 0 Then
                        serverLib.Settings.ConnectionTimeout = forceTimeoutSec
                    End If
                End If
                sqlMultiplier.SQLLibCollection.Add(serverLib)
                serverLib = Nothing
            Next
        Catch ex As Exception
            ReportError(ex, "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
        Return sqlMultiplier
    End Function

    ''' <summary>
    ''' Loads the settings of selectedServer into a new connection object. If loading throws, the
    ''' error is reported and the object is returned with whatever settings it had on creation.
    ''' </summary>
    Private Function getSelectedServerAsSqlLib() As GalteZa.SqlLib
        Dim serverLib As New GalteZa.SqlLib(MyLogger)
        Try
            serverLib.Settings = RepositoryItems.serverLoadSQLLibConnectionSettings(Nothing, Nothing, selectedServer)
        Catch ex As Exception
            ReportError(ex, "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
        Return serverLib
    End Function

    ''' <summary>
    ''' Only runs when instant groups are enabled. Every repository server is queried through its
    ''' system database with a 5-second timeout, and the resulting table is kept in
    ''' DT_ServersByVersion, where _handleInstantGroups checks for it. On error the table keeps its
    ''' previous value.
    ''' </summary>
    Private Sub getAllServerVersions()
        Dim dtVersions As DataTable
        Try
            If EnableInstantGroups Then
                mAllServerVersions = New GalteZa.SQLLibMultiplier(MyLogger)
                mAllServerVersions = getRepositoryAsSQLLibMultiplierObject(True, 5)
                dtVersions = mAllServerVersions.getSQLServerVersion(True)
                WriteDebug("getAllServerVersions completed with " & dtVersions.Rows.Count.ToString & " Row/s", "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Verbose)
                DT_ServersByVersion = dtVersions
            End If
        Catch ex As Exception
            ReportError(ex, "getAllServerVersions", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same path as getAllServerVersions, but for connection status, stored in DT_ServersByStatus.
    ''' </summary>
    Private Sub getAllServerStatuses()
        Dim dtStatuses As DataTable
        Try
            If EnableInstantGroups Then
                mAllServerStatus = New GalteZa.SQLLibMultiplier(MyLogger)
                mAllServerStatus = getRepositoryAsSQLLibMultiplierObject(True, 5)
                dtStatuses = mAllServerStatus.ValidateConnectionStatus()
                WriteDebug("getAllServerStatuses completed with " & dtStatuses.Rows.Count.ToString & " Row/s", "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Verbose)
                DT_ServersByStatus = dtStatuses
            End If
        Catch ex As Exception
            ReportError(ex, "getAllServerStatuses", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' In any mode other than DisplayIconNumber, a clone of the input is returned and the input
    ''' image is left untouched. In DisplayIconNumber mode the clone is disposed and the result of
    ''' FX.embedNumberInIcon on the original image is returned instead. Colors default to white on
    ''' red.
    ''' </summary>
    Private Function embedNumberInIcon(thenumber As Int32, theImage As Bitmap, Optional BackColor As Brush = Nothing, Optional ForeColor As Brush = Nothing) As Bitmap
        If BackColor Is Nothing Then BackColor = Brushes.Red
        If ForeColor Is Nothing Then ForeColor = Brushes.White
        Dim resultImage As Bitmap = CType(theImage.Clone(), Bitmap)
        If GroupNumberDisplay = GroupNumberDisplayEnum.DisplayIconNumber Then
            resultImage.Dispose()
            resultImage = FX.embedNumberInIcon(thenumber, theImage, BackColor, ForeColor, Nothing)
        End If
        Return resultImage
    End Function

    ''' <summary>
    ''' If the repository connection is not online, this stops before touching the tree, optionally
    ''' after a message and the configuration form. Data tables load either on the worker
    ''' (AsyncLoad) or inline. The worker path waits for any earlier run to end, because
    ''' RunWorkerAsync throws while the worker is busy. There, forceReload clears DTIsReady so the
    ''' later wait is not skipped. Errors while building are reported, and the group submenu is
    ''' still rebuilt afterwards.
    ''' </summary>
    Public Sub FillTree(Optional forceReload As Boolean = False, Optional showConfigIfNotConnected As Boolean = False)
        Dim searchList As New List(Of String)
        Dim rowIndex, groupIndex As Int32
        Dim maxFontSize As Single = 0

        loadSettingsFromReg()
        Application.DoEvents()
        If _RepositoryItems.Connection.ValidateConnectionStatus() <> GalteZa.SqlLib.Connection_Status_Enum.Connection_Status_Online Then
            If showConfigIfNotConnected Then
                MsgBox("Could not establish connection to repository database" & vbCrLf & " Click OK to configure", MsgBoxStyle.OkOnly)
                ShowConfig()
            End If
            Exit Sub
        End If

        If AsyncLoad Then
            If forceReload Then DTIsReady = False
            Do While Thread_DTLoader.IsBusy
                Application.DoEvents()
                System.Threading.Thread.Sleep(20)
            Loop
            Thread_DTLoader.RunWorkerAsync()
        Else
            LoadDataTables(forceReload)
        End If
        WriteDebug("FillTree Started", "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Verbose)
        ' Applies the font size stored in the registry without writing it back; ZoomIn and ZoomOut
        ' rely on this for their new size to take effect.
        setTreeFontSize(0, False)

        Dim fontSize As Single
        Dim groupName, serverText As String
        Dim node As TreeNode
        Dim groupImage, numberedImage As Image

        ' Shows the loading spinner while the tables load and the nodes are built; it is hidden
        ' again once the nodes exist.
        With gLoading
            .StylePreset = MRG.Controls.UI.LoadingCircle.StylePresets.Custom
            .InnerCircleRadius = 10
            .OuterCircleRadius = 20
            .Active = True
            .Visible = True
            .Active = True
        End With
        Application.DoEvents()

        ' Blocks here until the loader worker finishes, polling every 20 ms and calling DoEvents
        ' to keep the window responsive.
        If Not DTIsReady Then
            MyLogger.WriteToLog("Waiting for DataTables thread to load", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Verbose, "")
            Me.Cursor = Cursors.WaitCursor
            Me.Refresh()
            Do While Thread_DTLoader.IsBusy
                Application.DoEvents()
                System.Threading.Thread.Sleep(20)
            Loop
        End If

        Try
            With TreeView1
                ' The tree is hidden and its layout suspended while nodes are added. The search
                ' source and suggestion list are rebuilt from scratch alongside it, so every node
                ' added below also becomes a search term.
                .SuspendLayout()
                .Nodes.Clear()
                txtSuperSearch.AutoCompleteCustomSource.Clear()
                .Visible = False
                pSearchPanel.Visible = False
                groupName = "<All>"
                DT = _RepositoryItems.ServersInGroup(groupName)
                ' With groups shown, an <All> node holds every server. Its icon is regenerated on
                ' each fill, removed and re-added under Group_All, so the embedded count matches
                ' the current total. Without groups, groupName is cleared and servers are added at
                ' the root.
                If TreeShowGroups Then
                    node = .Nodes.Add(groupName, groupName)
                    If GroupNumberDisplay = GroupNumberDisplayEnum.DisplayTextNumber Then
                        node.Text = groupName & " (" & DT.Rows.Count & ")"
                    Else
                        node.Text = groupName
                    End If
                    node.ForeColor = Color.DarkRed
                    If UseDynamicFonts Then
                        node.NodeFont = New Font(TreeView1.Font.FontFamily, 14, FontStyle.Bold)
                    End If
                    groupImage = ImageList1.Images("Group_Yellow")
                    groupImage = embedNumberInIcon(DT.Rows.Count, groupImage)
                    ImageList1.Images.RemoveByKey("Group_All")
                    ImageList1.Images.Add("Group_All", groupImage)
                    node.ImageKey = "Group_All"
                    node.SelectedImageKey = "Group_All"
                Else
                    groupName = ""
                End If

                If _showLowerStats Then updateNumberOfServersLowerStats()

                ' Adds each server from the <All> table, keyed by its logical name, with the
                ' address in the tag and the address and port in the tooltip. DoEvents after each
                ' node keeps the window responsive on long lists.
                rowIndex = 0
                While rowIndex < DT.Rows.Count
                    serverText = DT.Rows(rowIndex)("ServerLogicalName").ToString
                    If TreeShowGroups Then
                        node = .Nodes(groupName).Nodes.Add(serverText)
                    Else
                        node = .Nodes.Add(serverText)
                    End If
                    node.Name = serverText
                    txtSuperSearch.AutoCompleteCustomSource.Add(node.Text)
                    searchList.Add(node.Text)
                    node.ImageKey = "Server"
                    node.SelectedImageKey = "Server_Opened"
                    serverText = "IP: " & DT.Rows(rowIndex)("ServerAddress").ToString & vbCrLf & "Port: " & DT.Rows(rowIndex)("Port").ToString
                    node.ToolTipText = serverText
                    node.Tag = DT.Rows(rowIndex)("ServerAddress").ToString
                    rowIndex += 1
                    Application.DoEvents()
                End While

                rowIndex = 0
                If TreeShowGroups Then
                    groupIndex = 0
                    ' One node per row of DT_Groups, each filled from its own ServersInGroup
                    ' query. A server that belongs to several groups therefore appears under each
                    ' of them as well as under <All>.
                    While groupIndex < DT_Groups.Rows.Count
                        Application.DoEvents()
                        groupName = DT_Groups.Rows(groupIndex)("GroupName").ToString
                        DT = Nothing
                        DT = _RepositoryItems.ServersInGroup(groupName)
                        node = .Nodes.Add(groupName, groupName)
                        If GroupNumberDisplay = GroupNumberDisplayEnum.DisplayTextNumber Then
                            node.Text = groupName & " (" & DT.Rows.Count & ")"
                        Else
                            node.Text = groupName
                        End If
                        node.Tag = groupName
                        node.ForeColor = Color.DarkBlue
                        ' Numbered group icons are cached in the image list by count. Every group
                        ' with, say, 3 servers shares the key Group3, and its icon is drawn only
                        ' the first time that count appears.
                        If Not ImageList1.Images.ContainsKey("Group" & DT.Rows.Count) Then
                            numberedImage = ImageList1.Images("Group")
                            numberedImage = embedNumberInIcon(DT.Rows.Count, numberedImage)
                            ImageList1.Images.Add("Group" & DT.Rows.Count, numberedImage)
                        End If
                        node.ImageKey = "Group" & DT.Rows.Count
                        node.SelectedImageKey = "Group" & DT.Rows.Count
                        txtSuperSearch.AutoCompleteCustomSource.Add(groupName)
                        searchList.Add(groupName)
                        If UseDynamicFonts Then
                            ' Font grows with group size: 8 points plus 0.6 per server, capped at
                            ' 16. For example, 5 servers give 11 points, and 14 servers give 16.4,
                            ' cut to 16. The largest size is kept to set the row height
                            ' afterwards.
                            fontSize = 8 + 0.6 * DT.Rows.Count
                            If fontSize > 16 Then fontSize = 16
                            If fontSize > maxFontSize Then maxFontSize = fontSize
                            node.NodeFont = New Font(TreeView1.Font.FontFamily, fontSize, FontStyle.Regular)
                        End If
                        MyLogger.WriteToLog("Adding to group " & groupName, GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Verbose, "")

                        rowIndex = 0
                        While rowIndex < DT.Rows.Count
                            serverText = DT.Rows(rowIndex)("ServerLogicalName").ToString
                            node = .Nodes(groupName).Nodes.Add(serverText)
                            node.ImageKey = "Server"
                            ' Servers under a group take their node key from column 1 of the row,
                            ' rather than the ServerLogicalName column used for the text.
                            node.Name = DT.Rows(rowIndex)(1).ToString
                            node.Tag = DT.Rows(rowIndex)("ServerAddress").ToString
                            serverText = "IP: " & DT.Rows(rowIndex)("ServerAddress").ToString & vbCrLf & "Port: " & DT.Rows(rowIndex)("Port").ToString
                            node.ToolTipText = serverText
                            rowIndex += 1
                            Application.DoEvents()
                        End While
                        groupIndex += 1
                    End While

                    ' Row height follows the largest group font times 1.6 (11 points gives 17.6,
                    ' rounded to 18), or else twice the tree font size (12 gives 24). This runs
                    ' only when groups are shown.
                    If UseDynamicFonts And maxFontSize > 0 Then
                        .ItemHeight = CInt(maxFontSize * 1.6)
                    Else
                        .ItemHeight = CInt(.Font.Size * 2)
                    End If
                End If

                With gLoading
                    .Visible = False
                    .Active = False
                End With
                MarkOpenedServers()
                Me.Cursor = Cursors.Default
                Application.DoEvents()
                pSearchPanel.Visible = True
                With DlIntellisenseBox1
                    .Clear()
                    .PopulateValuesBySimpleList(searchList)
                End With
                .Refresh()
                If AutoExpandAll Then .ExpandAll()
                .ResumeLayout()
                .Visible = True
            End With

            ' Instant groups are applied after the tree is made visible, so their background
            ' workers do not hold up the main tree.
            If EnableInstantGroups Then _handleInstantGroups()
        Catch ex As Exception
            ReportError(ex, "Repository.FillTree", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try

        fillGroupsSubMenu()
        WriteDebug("FillTree Completed", "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Verbose)
    End Sub

    ''' <summary>
    ''' Acts only when neither worker is busy; otherwise it logs a warning and this refresh skips
    ''' instant groups. It applies whatever status and version tables are already cached. If either
    ''' table is still missing, it shows the small spinner and starts both workers, including the
    ''' one whose table already exists.
    ''' </summary>
    Private Sub _handleInstantGroups()
        Try
            If Not BackgroundWorker1_OnlineStatus.IsBusy And Not BackgroundWorker2_VersionStatus.IsBusy Then
                applyInstantGroupsToTree()
                If DT_ServersByStatus Is Nothing Or DT_ServersByVersion Is Nothing Then
                    With LoadingCircle2
                        .InnerCircleRadius = 5
                        .OuterCircleRadius = 7
                        .SpokeThickness = 2
                        .RotationSpeed = 60
                        .BackColor = Control.DefaultBackColor
                        .Active = True
                        .Visible = True
                        .Active = True
                    End With
                    BackgroundWorker1_OnlineStatus.RunWorkerAsync()
                    BackgroundWorker2_VersionStatus.RunWorkerAsync()
                End If
            Else
                WriteDebug("Instant Groups worker is currently busy on previous request", "handleInstantGroups", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Warning)
            End If
        Catch ex As Exception
            ReportError(ex, "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub

    Public Function selectedServerDetails(serverName As String) As GalteZa.Interfaces.DLGlobalInterfaces.IRepositoryServer
        Return _RepositoryItems.serverLoad(Nothing, Nothing, serverName)
    End Function

    Public Sub New()
        InitializeComponent()
        ' Assigning the collection to this event-bound field is what attaches the Handles methods
        ' in this class to its events.
        _RepositoryItems = New GalteZa.DLRepositoryCollection
    End Sub

    ''' <summary>
    ''' For a host without the repository window: the screens write to logger and read and keep
    ''' their values in registry.
    ''' </summary>
    Public Sub New(ByVal logger As GalteZa.DLLogger, ByVal registry As GalteZa.DLRegistry)
        ' Chains to the parameterless constructor first, so the components and repository
        ' collection exist before the logger and registry are set.
        Me.New()
        InitLog(logger)
        Reg = registry
    End Sub

    ''' <summary>
    ''' Resets and shows the progress panel, runs the deployment through the repository collection,
    ''' and hides the panel when that call returns. The start, completion and progress events update
    ''' the same panel during the call.
    ''' </summary>
    Public Function DeployRepositoryDatabase(ConnLib As GalteZa.SqlLib) As Boolean
        pbProgress.Value = 0
        pProgressbarPanel.Visible = True
        LoadingCircle1.Active = True
        _RepositoryItems.DeployRepositoryDatabase(ConnLib)
        pProgressbarPanel.Visible = False
    End Function

    ''' <summary>
    ''' Grows the tree font by one point, up to 23, since a new size of 24 or more is ignored. The
    ''' size is saved to the registry before FillTree because FillTree reads it back from there.
    ''' Rebuilding the tree makes node fonts and row height follow the new size.
    ''' </summary>
    Public Sub ZoomIn()
        Dim newSize As Single = TreeView1.Font.Size + 1
        If newSize < 24 Then
            setTreeFontSize(CInt(newSize), True)
            FillTree()
        End If
    End Sub

    ''' <summary>
    ''' Shrinks the tree font by one point, down to 8, since a new size of 7 or less is ignored. It
    ''' uses the same save-then-rebuild order as ZoomIn.
    ''' </summary>
    Public Sub ZoomOut()
        Dim newSize As Single = TreeView1.Font.Size - 1
        If newSize > 7 Then
            setTreeFontSize(CInt(newSize), True)
            FillTree()
        End If
    End Sub


End Class
End Namespace
