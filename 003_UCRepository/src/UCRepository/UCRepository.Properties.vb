' Hosts the public settings and the tree-driven actions of the repository control. Most properties
' keep no state of their own and forward to child controls such as the window title bar, the tree,
' the context menu and the stats panel. Repository data lives in _RepositoryItems:
' loadSettingsFromReg fills its connection settings from Reg, and LoadDataTables loads it and
' caches the server and group tables behind the DTIsReady flag. The tree's selected node feeds
' selectedServer and selectedGroup, and those two drive the delete, edit, properties and connect
' handlers. Disposal cancels any background status and version work that has not finished.
Option Compare Text

Imports UCRepository.GalteZa


Namespace UCRepository
Partial Public Class UCRepository
    Inherits System.Windows.Forms.UserControl



    Public Property GroupNumberDisplay As GroupNumberDisplayEnum
    Public Property AutoExpandAll As Boolean
    Public Property EnterActsAsDoubleClick As Boolean
    ''' <summary>
    ''' Besides being set by the host, this flag is overwritten from the registry by
    ''' loadSettingsFromReg.
    ''' </summary>
    Public Property EnableInstantGroups As Boolean
    Public Property ShowDatabases As Boolean

    ''' <summary>
    ''' There is no backing field, so the group menu item holds the state: reading returns its
    ''' Available state and writing sets its Visible state.
    ''' </summary>
    Public Property AllowSelectGroup As Boolean
        Get
            Return cMenu_Group.Available
        End Get
        Set(ByVal value As Boolean)
            cMenu_Group.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Both theme setters call ApplyThemeColors at once, so each assignment repaints every themed
    ''' child control with the current pair of colors.
    ''' </summary>
    Public Property ThemeColor1 As Color
        Get
            Return _ThemeColor1
        End Get
        Set(ByVal value As Color)
            _ThemeColor1 = value
            ApplyThemeColors()
        End Set
    End Property

    Public Property ThemeColor2 As Color
        Get
            Return _ThemeColor2
        End Get
        Set(ByVal value As Color)
            _ThemeColor2 = value
            ApplyThemeColors()
        End Set
    End Property

    ''' <summary>
    ''' Forwards straight to the tree control, so the value always matches what the tree shows.
    ''' </summary>
    Public Property treeBackColor As Color
        Get
            Return TreeView1.BackColor
        End Get
        Set(ByVal value As Color)
            TreeView1.BackColor = value
        End Set
    End Property

    Public Property debugShowMouseXY As Boolean
        Get
            Return txtMouseXY.Visible
        End Get
        Set(ByVal value As Boolean)
            txtMouseXY.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' This property and the Moveable, IsDockingWindow and closeButtonVisible properties forward to
    ''' the title bar control and keep no local copy.
    ''' </summary>
    Public Property AnchorInParentWindow As Boolean
        Get
            Return DlWindowTitle1.AnchorInParentWindow
        End Get
        Set(ByVal value As Boolean)
            DlWindowTitle1.AnchorInParentWindow = value
        End Set
    End Property

    Public Property Moveable As Boolean
        Get
            Return DlWindowTitle1.Moveable
        End Get
        Set(ByVal value As Boolean)
            DlWindowTitle1.Moveable = value
        End Set
    End Property

    Public Property IsDockingWindow As Boolean
        Get
            Return DlWindowTitle1.IsDockingWindow
        End Get
        Set(ByVal value As Boolean)
            DlWindowTitle1.IsDockingWindow = value
        End Set
    End Property

    Public Property TreeShowGroups As Boolean
    Public Property TreeShowConnectedGroup As Boolean
    Public Property AutoLoad As Boolean
    Public Property AsyncLoad As Boolean

    Public Property closeButtonVisible As Boolean
        Get
            Return DlWindowTitle1.CloseButtonVisible
        End Get
        Set(ByVal value As Boolean)
            DlWindowTitle1.CloseButtonVisible = value
        End Set
    End Property

    ''' <summary>
    ''' The field and the lower stats panel's visibility are set together, so they stay in step.
    ''' </summary>
    Public Property showLowerStats As Boolean
        Get
            Return _showLowerStats
        End Get
        Set(ByVal value As Boolean)
            _showLowerStats = value
            pLowerStats.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns Nothing while no collection exists. The setter creates an empty
    ''' collection on demand, so settings can be assigned before RepositoryItems; assigning
    ''' RepositoryItems afterwards replaces that collection along with these settings.
    ''' </summary>
    Public Property ConnectionSettings As GalteZa.SQLLibConnectionSettings
        Get
            If _RepositoryItems Is Nothing = False Then
                Return _RepositoryItems.ConnectionSettings
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As GalteZa.SQLLibConnectionSettings)
            If _RepositoryItems Is Nothing Then
                _RepositoryItems = New GalteZa.DLRepositoryCollection
            End If
            _RepositoryItems.ConnectionSettings = value
        End Set
    End Property

    ''' <summary>
    ''' Only the reference is swapped; the cached tables and the DTIsReady flag used by
    ''' LoadDataTables are left as they are.
    ''' </summary>
    Public Property RepositoryItems As GalteZa.DLRepositoryCollection
        Get
            Return _RepositoryItems
        End Get
        Set(ByVal value As GalteZa.DLRepositoryCollection)
            _RepositoryItems = value
        End Set
    End Property

    Public Property UseDynamicFonts As Boolean
        Get
            Return _UseDynamicFonts
        End Get
        Set(ByVal value As Boolean)
            _UseDynamicFonts = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing when no node is selected or when the node's ImageKey lacks "Server" (a
    ''' case-sensitive ordinal match). For example, a node with ImageKey "Server_Green" and Text
    ''' "SQL01" yields "SQL01".
    ''' </summary>
    Public ReadOnly Property selectedServer As String
        Get
            Dim s As String = Nothing
            If TreeView1.SelectedNode Is Nothing = False AndAlso TreeView1.SelectedNode.ImageKey.Contains("Server") Then
                s = TreeView1.SelectedNode.Text
            End If
            Return s
        End Get
    End Property

    ''' <summary>
    ''' The group name comes from the node's Tag, not its Text, with every "/hl/" highlight marker
    ''' removed. For example, a Tag of "Prod/hl//hl/" yields "Prod".
    ''' </summary>
    Public ReadOnly Property selectedGroup As String
        Get
            Dim s As String = Nothing
            If TreeView1.SelectedNode Is Nothing = False AndAlso TreeView1.SelectedNode.ImageKey.Contains("Group") Then
                s = Replace(CStr(TreeView1.SelectedNode.Tag), "/hl/", "")
            End If
            Return s
        End Get
    End Property

    ''' <summary>
    ''' cMenu_Tree appears in a Handles clause, so it is a WithEvents field, and assigning a new
    ''' strip moves the Opening handler onto that strip.
    ''' </summary>
    Public Property TreeContextMenu As System.Windows.Forms.ContextMenuStrip
        Get
            Return cMenu_Tree
        End Get
        Set(ByVal value As System.Windows.Forms.ContextMenuStrip)
            cMenu_Tree = value
        End Set
    End Property

    ''' <summary>
    ''' The title bar takes the colors in reverse order compared with the main panel (low is color 2
    ''' and high is color 1, against low 1 and high 2 on the panel). Zoom buttons and the stats
    ''' panel take color 1; the add buttons take color 2.
    ''' </summary>
    Private Sub ApplyThemeColors()
        DlWindowTitle1.GradientLowColor = _ThemeColor2
        DlWindowTitle1.GradientHighColor = _ThemeColor1


        Me.gMainPanel.GradientLowColor = _ThemeColor1
        Me.gMainPanel.GradientHighColor = _ThemeColor2

        btnZoomIn.BackColor = _ThemeColor1
        btnZoomOut.BackColor = _ThemeColor1
        pLowerStats.BackColor = _ThemeColor1

        btnAddGroup.BackColor = _ThemeColor2
        btnAddServer.BackColor = _ThemeColor2
    End Sub

    ''' <summary>
    ''' Must run before any Reg read so that values come from the "MainRepository" application key.
    ''' The logger is attached only when one exists.
    ''' </summary>
    Private Sub _InitReg()
        With Reg
            If MyLogger Is Nothing = False Then .LoggerObject = MyLogger
            .AppName = "MainRepository"
        End With
    End Sub
    ''' <summary>
    ''' Writes straight into the settings object of the current collection's connection, so
    ''' _RepositoryItems and its Connection must already exist. The With target is evaluated before
    ''' the Try, so a failure there reaches the caller instead of being reported.
    ''' </summary>
    Public Function loadSettingsFromReg() As GalteZa.SQLLibConnectionSettings
        _InitReg()
        With Me._RepositoryItems.Connection.Settings
            Try
                .Server_Address = Reg.GetValue("Server_Address", Nothing, False)
                ' The authentication type is read as text, and the Windows authentication member
                ' is the default when nothing is stored.
                Dim xn As String = Reg.GetValue("Authentication_Type", GalteZa.SQLLibConnectionSettings.Authentication_Type_Enum.Authentication_Type_Windows, True)

                Dim src As String = xn
                Dim dstenum As GalteZa.SQLLibConnectionSettings.Authentication_Type_Enum = .Authentication_Type
                ' TryParse accepts either the member name or its numeric text. Its success flag is
                ' ignored, and whatever it writes into dstenum is stored back.
                [Enum].TryParse(Of GalteZa.SQLLibConnectionSettings.Authentication_Type_Enum)(src, dstenum)
                .Authentication_Type = dstenum

                .Username = Reg.GetValue("Username", "sa", True)
                .Password = Reg.GetValue("Password", "", True)
                ' The default text "True" is converted to Boolean, so instant groups are on when
                ' no value is stored.
                Me.EnableInstantGroups = Reg.GetValue("InstantGroups", "True", True)

            Catch ex As Exception
                ' An error stops the remaining reads, and fields assigned before the failure keep
                ' their new values.
                mdlMain.ReportError(ex, "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
            End Try
        End With


        ' Returns the same settings object that was just filled in, not a copy made by this
        ' method.
        Return Me._RepositoryItems.Connection.Settings
    End Function

    ''' <summary>
    ''' Reloads only when nothing is cached yet or when forceReload is True; otherwise it returns
    ''' the cached ready flag without touching the repository.
    ''' </summary>
    Private Function LoadDataTables(Optional ByVal forceReload As Boolean = False) As Boolean
        Try

            ' Setting the return value first matters when Load throws. For example, with DTIsReady
            ' False a thrown error returns False, while a forced reload of ready data that throws
            ' still returns True.
            LoadDataTables = DTIsReady
            If DTIsReady = False Or forceReload = True Then
                LoadDataTables = Me._RepositoryItems.Load()


                ' The collection is indexed by repository type, giving one table for servers and
                ' one for groups.
                DT = Me._RepositoryItems(GalteZa.DLRepositoryCollection.RepositoryType_Enum.Servers)
                DT_Groups = Me._RepositoryItems(GalteZa.DLRepositoryCollection.RepositoryType_Enum.Groups)

            End If

            ' Storing the Load result means a failed load leaves DTIsReady False, so the next call
            ' tries again.
            Me.DTIsReady = LoadDataTables
        Catch ex As Exception
            mdlMain.ReportError(ex, "LoadDataTables", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Function

    Private WithEvents _RepositoryItems As GalteZa.DLRepositoryCollection

    Private WithEvents mAllServerStatus As GalteZa.SQLLibMultiplier
    Private WithEvents mAllServerVersions As GalteZa.SQLLibMultiplier

    Private WithEvents ConfigForm As New frmRepositoryConfigHost


    ''' <summary>
    ''' Only work whose completion flag is still False is cancelled; FX is cleared in every case,
    ''' after the Try.
    ''' </summary>
    Private Sub UCRepository_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Try
            If Background1Complete = False Then
                WriteDebug("***ABORT Request on OnlineStatus", "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Verbose)
                ' CancelAsync only requests a stop, so the worker must watch CancellationPending;
                ' the multiplier's threads are cancelled directly and its reference is dropped.
                BackgroundWorker1_OnlineStatus.CancelAsync()

                If mAllServerStatus Is Nothing = False Then
                    mAllServerStatus.CancelAllThreads()
                    mAllServerStatus = Nothing
                End If


            End If

            If Background2Complete = False Then
                WriteDebug("***ABORT Request on VersionStatus", "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Verbose)
                BackgroundWorker2_VersionStatus.CancelAsync()

                If mAllServerVersions Is Nothing = False Then
                    mAllServerVersions.CancelAllThreads()
                    mAllServerVersions = Nothing
                End If

            End If
        Catch ex As Exception
            ReportError(ex, "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try

        FX = Nothing
    End Sub


    ''' <summary>
    ''' selectedServer returns Nothing for a non-server node, and VB compares Nothing as equal to
    ''' "", so the prompt is skipped in that case.
    ''' </summary>
    Private Sub _confirmDeleteServer()
        Dim serverName As String = selectedServer

        If serverName <> "" Then
            Dim response As MsgBoxResult = MsgBox("Delete " & serverName & "?", MsgBoxStyle.YesNo)

            If response = MsgBoxResult.Yes Then
                ' Tree nodes are removed and the count refreshed only after the repository delete
                ' returns True, which keeps the tree in line with the stored data.
                Dim f As Boolean = _RepositoryItems.serverDelete(serverName)
                If f = True Then
                    TreeView1.RemoveAllByName(serverName)

                    updateNumberOfServersLowerStats()
                End If
            End If

        End If


    End Sub

    ''' <summary>
    ''' Counts the rows of the "&lt;All&gt;" group. When the count is zero, the add-server button
    ''' starts flashing to invite the first entry.
    ''' </summary>
    Private Sub updateNumberOfServersLowerStats()
        lblStatsNumOfServers.Text = RepositoryItems.ServersInGroup("<All>").Rows.Count
        If RepositoryItems.ServersInGroup("<All>").Rows.Count = 0 Then
            btnAddServer.FlashAlphaAnimation = True
        End If
    End Sub

    ''' <summary>
    ''' Same flow as server deletion, but the server count in the stats panel is not refreshed
    ''' afterwards.
    ''' </summary>
    Private Sub _confirmDeleteGroup()
        Dim groupName As String = selectedGroup
        Dim response As MsgBoxResult
        Dim f As Boolean

        Dim gid As Guid

        If groupName <> "" Then
            response = MsgBox("Delete " & groupName & "?", MsgBoxStyle.YesNo)

            If response = MsgBoxResult.Yes Then
                f = _RepositoryItems.groupDelete(groupName, gid)
                If f = True Then
                    TreeView1.RemoveAllByName(groupName)
                End If
            End If

        End If


    End Sub

    ''' <summary>
    ''' Always raises the event with the Servers type and the details looked up for selectedServer,
    ''' whatever the sender or the double-click flag, even when the selection is a group.
    ''' </summary>
    Private Shadows Sub ConnectToSelectedItems(ByVal sender As Object, ByVal e As System.EventArgs, ByVal IsDoubleClick As Boolean)
        RaiseEvent RepositoryItemSelected(GalteZa.DLRepositoryCollection.RepositoryType_Enum.Servers, Me.selectedServerDetails(selectedServer), Nothing)

    End Sub

    ''' <summary>
    ''' Double-clicks and the server and group menu clicks all go through ConnectToSelectedItems and
    ''' differ only in the flag they pass.
    ''' </summary>
    Private Sub TreeView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView1.DoubleClick
        Me.ConnectToSelectedItems(sender, e, True)
    End Sub

    ''' <summary>
    ''' Runs on the loader worker's thread, and only loads the data when AsyncLoad is set.
    ''' </summary>
    Private Sub Thread_DTLoader_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Thread_DTLoader.DoWork
        If AsyncLoad = True Then Me.LoadDataTables()
    End Sub


    ''' <summary>
    ''' When called from a non-UI thread it re-invokes itself on the UI thread with the same
    ''' arguments. Find with searchAllChildren True matches node keys at every depth, so every copy
    ''' of a server node gets the new image.
    ''' </summary>
    Private Sub FindAndMark(ByVal NodeName As String, ByVal NodeImageKey As String)
        If Me.InvokeRequired = True Then
            Dim x As _FindAndMarkDelegate = New _FindAndMarkDelegate(AddressOf FindAndMark)
            Me.Invoke(x, NodeName, NodeImageKey)
        Else

            Try
                Dim nd As TreeNode
                Dim ndCollection As TreeNode()
                ndCollection = TreeView1.Nodes.Find(NodeName, True)

                For Each nd In ndCollection

                    nd.ImageKey = NodeImageKey
                    nd.SelectedImageKey = NodeImageKey

                Next

            Catch ex As Exception
                ReportError(ex, "FindAndMark", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
            End Try

        End If


    End Sub

    <Obsolete()>
    Private Sub FindAndHighlight(ByVal bSearchContains As Boolean, ByVal NodeName As String, ByVal HLColor As Color, Optional ByVal selectFirstItem As Boolean = True)
        Dim blue As Byte
        Dim firstSelected As Boolean = False
        Dim green, red As Byte
        Dim nd As TreeNode
        Dim ndNodes As TreeNodeCollection
        Dim ndCollection As TreeNode()

        Try
            ' With groups shown, the contains search scans only the direct children of the tree's
            ' TopNode, not the whole tree.
            If TreeShowGroups = True Then
                ndNodes = TreeView1.TopNode.Nodes
            Else
                ndNodes = TreeView1.Nodes
            End If

            ' Exact mode matches node keys across the whole tree and returns early, without
            ' clearing earlier highlights or changing fore colors.
            If bSearchContains = False Then
                ndCollection = TreeView1.Nodes.Find(NodeName, True)
                For Each nd In ndCollection
                    nd.BackColor = HLColor
                    nd.EnsureVisible()
                Next
                Exit Sub
            End If

            ' Contains mode compares lower-cased text. Each match gets the highlight back color, a
            ' fore color computed per channel from the highlight color and black, and a "/hl/" tag
            ' marker; every other node has its colors and markers reset.
            For Each nd In ndNodes
                If LCase(nd.Text).Contains(LCase(NodeName)) Then
                    nd.BackColor = HLColor
                    red = FX.CalcColorDiff(HLColor.R, Color.Black.R, 50)
                    green = FX.CalcColorDiff(HLColor.G, Color.Black.G, 50)
                    blue = FX.CalcColorDiff(HLColor.B, Color.Black.B, 50)
                    nd.ForeColor = Color.FromArgb(255, red, green, blue)
                    With nd
                        ' Repeat searches append the marker again ("A/hl//hl/"), which works
                        ' because Replace removes every occurrence.
                        .Tag = .Tag + "/hl/"
                        ' Only the first match is selected, and only when selectFirstItem is True.
                        If selectFirstItem And Not firstSelected Then
                            TreeView1.SelectedNode = nd
                            firstSelected = True
                        End If
                        nd.EnsureVisible()
                    End With
                Else
                    nd.BackColor = TreeView1.BackColor
                    nd.ForeColor = TreeView1.ForeColor
                    nd.Tag = Replace(CStr(nd.Tag), "/hl/", "")
                End If
            Next
        Catch ex As Exception
            ReportError(ex, "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub

    Private Sub MarkOpenedServers()
        ' When enabled, adds a root node whose key and text are both "Opened Servers".
        ' Tree_AddServerToOpened and Tree_RemoveServerFromOpened look this node up by that key.
        If Me.TreeShowConnectedGroup = True Then
            Dim iStart As Integer
            Dim oldGroup As String = ""
            iStart = 1
            Dim baseNode As TreeNode = TreeView1.Nodes.Add("Opened Servers", "Opened Servers")
            baseNode.ImageKey = "Group_Green"
            baseNode.SelectedImageKey = "Group_Green"
            baseNode.ForeColor = Color.DarkGreen
            If UseDynamicFonts = True Then baseNode.NodeFont = New Font(TreeView1.Font.FontFamily, 12, FontStyle.Regular)
        End If
    End Sub

    Private Sub Tree_RemoveServerFromOpened(ByVal StripeName As String)
        ' Both lookups are by key. When the root or the stripe node is missing, the indexer
        ' returns Nothing and the Remove call throws.
        TreeView1.Nodes("Opened Servers").Nodes(StripeName).Remove()
    End Sub

    Private Sub Tree_AddServerToOpened(ByVal StripeName As String)
        If StripeName <> "" Then
            ' The stripe name serves as both key and text so that the key-based removal can find
            ' it; empty names are ignored.
            TreeView1.Nodes("Opened Servers").Nodes.Add(StripeName, StripeName)
        End If
    End Sub

    '''<summary>
    ''' Enable/Disable Menu items
    ''' </summary>
    Private Sub cMenu_Tree_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cMenu_Tree.Opening
        Try
            ' The menu items are re-evaluated against the current selection every time the menu
            ' opens.
            Me.EnableDisableMenuByContext()

        Catch ex As Exception
            mdlMain.ReportError(ex, "cMenu_Tree_Opening", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub


    Private Sub cMenu_Server_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cMenu_Server.Click, cMenu_Group.Click
        Me.ConnectToSelectedItems(sender, e, False)
    End Sub

    Private Sub txtSuperSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSuperSearch.KeyDown
        ' Shift with period or comma is swallowed here and focus moves to the tree, where
        ' UCRepository_KeyDown treats those same keys as next and previous search result.
        If (e.KeyCode = Keys.OemPeriod Or e.KeyCode = Keys.Oemcomma) And e.Shift = True Then
            e.SuppressKeyPress = True
            TreeView1.Focus()
        End If

    End Sub


    Private Sub mnuMain_Reload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMain_Reload.Click
        ' The reload menu item and DlAlphaButton2 rebuild the tree with the same arguments.
        FillTree(False, False)
    End Sub


    Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown

    End Sub


    ''' <summary>
    ''' The dialog is shown first and then placed flush against the right edge of the parent form,
    ''' level with its top. The insert flag and the collection are passed in after it is shown.
    ''' </summary>
    Private Sub _AddNewServerWindow(ByVal enforceInsert As Boolean)

        Try


            Dim aa As New frmAddNewServerDialog()
            aa.Hide()

            aa.Show()
            Dim f As Form = Me.ParentForm

            aa.Left = f.Left + f.Width


            aa.Top = f.Top
            aa.UcRepositoryAddServer1.enforceInsert = enforceInsert
            aa.UcRepositoryAddServer1.RepositoryCollection = Me._RepositoryItems
        Catch ex As Exception
            ReportError(ex, "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the add path, the collection is assigned before the dialog is shown. The server name
    ''' is passed as both the name and the address to edit.
    ''' </summary>
    Private Sub _doEditExistingServer(ByVal serverName As String)
        Try

            Dim aa As New frmAddNewServerDialog()
            aa.UcRepositoryAddServer1.RepositoryCollection = Me._RepositoryItems
            aa.Hide()
            aa.UcRepositoryAddServer1.EditExistingServerName = serverName
            aa.UcRepositoryAddServer1.EditExistingServerAddress = serverName
            aa.Show()

            Dim f As Form = Me.ParentForm

            aa.Left = f.Left + f.Width

            aa.Top = f.Top

        Catch ex As Exception
            ReportError(ex, "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' There is no Try here, so a control without a parent form throws to the caller.
    ''' </summary>
    Private Sub _DoAddNewGroup()
        Dim aa As New frmRepositoryAddGroupHost
        aa.UcRepositoryAddGroup1.RepositoryCollection = Me._RepositoryItems
        Dim f As Form = Me.ParentForm
        aa.Show()
        aa.Left = f.Left + f.Width
        aa.Top = f.Top
    End Sub
    ''' <summary>
    ''' This dialog is not repositioned, so it opens at its default location.
    ''' </summary>
    Private Sub _DoEditExistingGroup()
        Dim aa As New frmRepositoryAddGroupHost
        aa.UcRepositoryAddGroup1.ExistingGroupname = Me.selectedGroup

        aa.UcRepositoryAddGroup1.RepositoryCollection = Me._RepositoryItems
        aa.Show()

    End Sub



    ''' <summary>
    ''' A server selection wins; when the selection is neither a server nor a group, nothing opens.
    ''' </summary>
    Private Sub getItemProperties()
        If Me.selectedServer Is Nothing = False Then
            Me._doEditExistingServer(selectedServer)

        ElseIf Me.selectedGroup Is Nothing = False Then
            _DoEditExistingGroup()
        End If
    End Sub



    Private Sub btnAddServer_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddServer.ButtonClick
        _AddNewServerWindow(True)
    End Sub


    ''' <summary>
    ''' Pumps pending window messages, and any error is reported instead of being raised.
    ''' </summary>
    Private Sub DoEvents()
        Try
            My.Application.DoEvents()
        Catch ex As Exception

            ReportError(ex, "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub

    Private Sub UCRepository_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try


            ' The Delete key removes servers only; with a group selected, selectedServer is
            ' Nothing and no prompt appears.
            If e.KeyCode = Keys.Delete Then
                Me._confirmDeleteServer()
            End If

            If e.KeyCode = Keys.OemPeriod And e.Shift = True Then
                ' Shift+period moves to the next tagged search result (True) and Shift+comma to
                ' the previous one (False).
                _SearchResultsTagNext(True)
            End If

            If e.KeyCode = Keys.Oemcomma And e.Shift = True Then
                _SearchResultsTagNext(False)
            End If

        Catch ex As Exception
            ReportError(ex, "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub

    Private Sub UCRepository_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mnuMain_Version_Disabled.Text = "Shared Repository v" & Me.ProductVersion

        ' Restores the tree font size saved in the registry, falling back to the tree's current
        ' size when none is stored.
        setTreeFontSize(Reg.GetValue("TreeFontSize", TreeView1.Font.Size, False), False)

        ' Focus goes to the search box so the user can type right away.
        txtSuperSearch.Focus()
        txtSuperSearch.Select()

    End Sub

    Private Sub DlAlphaButton2_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DlAlphaButton2.ButtonClick
        Me.FillTree(False, False)
    End Sub


End Class
End Namespace
