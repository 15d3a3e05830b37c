' Shows repository servers and groups from a DLRepositoryCollection in a tree, and routes menu,
' button and key actions to add, edit, delete, search, zoom and select them. FillTree reads
' registry settings and checks the repository connection. It then loads the server and group
' tables on Thread_DTLoader or inline, waits for that load and rebuilds every node. After that it
' starts two background workers that fetch status and version tables for every repository server.
' Once both completion handlers have run, applyInstantGroupsToTree adds an "Instant Grouping"
' branch of cloned server nodes, and the collection's RepositoryChanged event triggers a new fill.
Option Compare Text

Imports UCRepositoryWrapper.GalteZa.Interfaces
Imports UCRepositoryWrapper.GalteZa.Effects
Imports UCRepositoryWrapper.GalteZa
Imports System.ComponentModel
Imports UCRepositoryWrapper.GalteZa.Common

Namespace UCRepositoryWrapper
Public Class UCRepository

    ''' <summary>
    ''' Raised by DlWindowTitle1_Close_MouseClick.
    ''' </summary>
    Public Event Closed()
    ''' <summary>
    ''' Chooses how FillTree shows a group's server count. DisplayTextNumber appends it to the node
    ''' text, so a group of 5 reads "Name (5)". DisplayIconNumber draws it into the icon through
    ''' embedNumberInIcon. None leaves the text as is and uses an unchanged copy of the icon.
    ''' </summary>
    Public Enum GroupNumberDisplayEnum
        None = 0
        DisplayTextNumber = 1
        DisplayIconNumber = 2
    End Enum
    Public Event AssignToGroupMenuEH As EventHandler
    ''' <summary>
    ''' Raised only by ConnectToSelectedItems, always with the Servers type, the record looked up
    ''' for the selected server name, and Nothing for the group details.
    ''' </summary>
    Public Event RepositoryItemSelected(ItemType As DLRepositoryCollection.RepositoryType_Enum, ServerDetails As GalteZa.Interfaces.DLGlobalInterfaces.IRepositoryServer, GroupDetails As GalteZa.Interfaces.DLGlobalInterfaces.IRepositoryGroup)

    ''' <summary>
    ''' Defaults to drawing counts into icons. Group icons are cached by key, such as "Group3", and
    ''' reused across fills, so changing this after a fill leaves already cached group icons as they
    ''' were first drawn.
    ''' </summary>
    Public Property GroupNumberDisplay As GroupNumberDisplayEnum = GroupNumberDisplayEnum.DisplayIconNumber
    ''' <summary>
    ''' When True, FillTree expands every node once the tree is built.
    ''' </summary>
    Public Property AutoExpandAll As Boolean = True
    ''' <summary>
    ''' When True, pressing Enter in the tree raises RepositoryItemSelected for a selected server,
    ''' as a double-click does.
    ''' </summary>
    Public Property EnterActsAsDoubleClick As Boolean = True
    ''' <summary>
    ''' loadSettingsFromReg, which FillTree calls first, overwrites this from the InstantGroups
    ''' registry value, so a value set from code lasts only until the next fill unless that read
    ''' throws. When False, the status and version workers are not started, and the fetch methods
    ''' keep their previous tables.
    ''' </summary>
    Public Property EnableInstantGroups As Boolean = True
    ''' <summary>
    ''' Setting either theme colour repaints at once through ApplyThemeColors, which reads both
    ''' fields. ThemeColor1 feeds the gradient low ends, the zoom buttons and the stats panel.
    ''' </summary>
    Public Property ThemeColor1() As Color
        Get
            Return _ThemeColor1
        End Get
        Set(ByVal value As Color)
            _ThemeColor1 = value
            ApplyThemeColors()
        End Set
    End Property
    ''' <summary>
    ''' Feeds the gradient high ends and the add group and add server buttons. While only one colour
    ''' has been set, the other field is still Color.Empty when ApplyThemeColors runs.
    ''' </summary>
    Public Property ThemeColor2() As Color
        Get
            Return _ThemeColor2
        End Get
        Set(ByVal value As Color)
            _ThemeColor2 = value
            ApplyThemeColors()
        End Set
    End Property

    ' Behavior
    Public Property treeBackColor() As Color
        Get
            Return TreeView1.BackColor
        End Get
        Set(ByVal value As Color)
            TreeView1.BackColor = value
        End Set
    End Property

    ' Debugging:
    Public Property debugShowMouseXY() As Boolean
        Get
            Return txtMouseXY.Visible
        End Get
        Set(ByVal value As Boolean)
            txtMouseXY.Visible = value
        End Set
    End Property

    ' Behavior
    Public Property AnchorInParentWindow() As Boolean
        Get
            Return DlWindowTitle1.AnchorInParentWindow
        End Get
        Set(ByVal value As Boolean)
            DlWindowTitle1.AnchorInParentWindow = value
        End Set
    End Property
    Public Property Moveable() As Boolean
        Get
            Return DlWindowTitle1.Moveable
        End Get
        Set(ByVal value As Boolean)
            DlWindowTitle1.Moveable = value
        End Set
    End Property
    Public Property IsDockingWindow() As Boolean
        Get
            Return DlWindowTitle1.IsDockingWindow
        End Get
        Set(ByVal value As Boolean)
            DlWindowTitle1.IsDockingWindow = value
        End Set
    End Property

    ''' <summary>
    ''' When False, FillTree puts servers straight at the root and skips the "&lt;All&gt;" node, the
    ''' group nodes and the ItemHeight setting.
    ''' </summary>
    Public Property TreeShowGroups As Boolean = True
    ''' <summary>
    ''' MarkOpenedServers adds the "Opened Servers" root only while this is True.
    ''' </summary>
    Public Property TreeShowConnectedGroup As Boolean = True

    Public Property AutoLoad As Boolean = False
    ''' <summary>
    ''' When True, FillTree runs LoadDataTables on Thread_DTLoader and waits for it. The worker's
    ''' DoWork checks this flag again and loads nothing when it is False.
    ''' </summary>
    Public Property AsyncLoad As Boolean = True
    ''' <summary>
    ''' _handleInstantGroups clears each flag before its worker starts, and that worker's
    ''' RunWorkerCompleted sets it. ShowInstantGroupsWhenBackgroundIsDone needs both to be True.
    ''' </summary>
    Private Background1Complete As Boolean = False
    Private Background2Complete As Boolean = False
    ''' <summary>
    ''' Holds the result of the last LoadDataTables call. FillTree clears it so that the unforced
    ''' load on the async loader reloads.
    ''' </summary>
    Private DTIsReady As Boolean = False
    ''' <summary>
    ''' When True, FillTree gives group nodes and the "&lt;All&gt;" node their own NodeFont and
    ''' derives ItemHeight from the largest group font; MarkOpenedServers also sizes its root from
    ''' this flag.
    ''' </summary>
    Private _UseDynamicFonts As Boolean = True

    ' Layout/Style
    Public Property closeButtonVisible() As Boolean
        Get
            Return DlWindowTitle1.CloseButtonVisible
        End Get
        Set(ByVal value As Boolean)
            DlWindowTitle1.CloseButtonVisible = value
        End Set
    End Property


#Region "Properties"
    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses below receive its change, deploy and
    ''' progress events. Assigning a new collection through RepositoryItems, or through
    ''' ConnectionSettings when the field is Nothing, moves those handlers to the new instance.
    ''' </summary>
    Private WithEvents _RepositoryItems As GalteZa.DLRepositoryCollection
    Private _DLCommon As New GalteZa.Common.DLCommonFunctions
    Private _showLowerStats As Boolean = False

    ''' <summary>
    ''' Shows or hides the stats panel. FillTree refreshes the server count only while this is True,
    ''' but deleting a server refreshes the count either way.
    ''' </summary>
    Public Property showLowerStats As Boolean
        Get
            Return _showLowerStats
        End Get
        Set(value As Boolean)
            _showLowerStats = value
            Me.pLowerStats.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns Nothing when no collection exists. The setter creates a collection first,
    ''' so assigning settings after RepositoryItems was set to Nothing still lands on a live
    ''' collection.
    ''' </summary>
    Public Property ConnectionSettings As GalteZa.SQLLibConnectionSettings
        Get
            If _RepositoryItems IsNot Nothing Then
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
    Public Property RepositoryItems As GalteZa.DLRepositoryCollection
        Get
            Return _RepositoryItems
        End Get
        Set(ByVal collection As GalteZa.DLRepositoryCollection)
            Me._RepositoryItems = collection
        End Set
    End Property

    Public Property UseDynamicFonts() As Boolean
        Get
            Return _UseDynamicFonts
        End Get
        Set(ByVal bUseDynamicFonts As Boolean)
            _UseDynamicFonts = bUseDynamicFonts
        End Set
    End Property

    ''' <summary>
    ''' Returns the selected node's text when its ImageKey contains "Server", which covers "Server",
    ''' "Server_Opened" and "Server_Online". Otherwise it returns Nothing, which callers test with
    ''' IsNot Nothing or compare with "". String.Contains is case-sensitive, unlike the = and Like
    ''' comparisons that Option Compare Text makes case-insensitive in this file.
    ''' </summary>
    Public ReadOnly Property selectedServer() As String
        Get
            Dim nodeName As String
            nodeName = Nothing
            If Not TreeView1.SelectedNode Is Nothing Then
                If TreeView1.SelectedNode.ImageKey.Contains("Server") Then
                    nodeName = TreeView1.SelectedNode.Text
                End If
            End If
            Return nodeName
        End Get
    End Property
    ''' <summary>
    ''' Returns the node's Tag, not its text, when the ImageKey contains "Group". FillTree sets Tag
    ''' only on repository group nodes. So "&lt;All&gt;" (key "Group_All"), "Opened Servers" and the
    ''' instant grouping nodes also match but return Nothing, and the edit and delete actions then
    ''' do nothing on them.
    ''' </summary>
    Public ReadOnly Property selectedGroup() As String
        Get
            Dim nodeName As String
            nodeName = Nothing
            If Not TreeView1.SelectedNode Is Nothing Then
                If TreeView1.SelectedNode.ImageKey.Contains("Group") Then
                    nodeName = TreeView1.SelectedNode.Tag
                End If
            End If
            Return nodeName
        End Get
    End Property
#End Region

#Region "Properties (Private)"
    ''' <summary>
    ''' Index into TreeView1.HighlightedNodes, used by _SearchResultsTagNext. A new search does not
    ''' reset it; it is only clamped to the new list's length.
    ''' </summary>
    Private _NodeNavigator As Integer = 0

    Private _ThemeColor1 As Color
    Private _ThemeColor2 As Color

    ''' <summary>
    ''' Created with the control and kept WithEvents so that its requests to create or reload the
    ''' repository reach this control. ShowConfig replaces it once it has been disposed, and that
    ''' reassignment rewires the handlers.
    ''' </summary>
    Private WithEvents ConfigForm As New frmRepositoryConfigHost
    ''' <summary>
    ''' Pushes both theme colours onto the title, the main panel, the zoom buttons, the stats panel
    ''' and the add buttons. Each theme colour setter calls it.
    ''' </summary>
    Private Sub ApplyThemeColors()
        ' Window main:
        DlWindowTitle1.GradientLowColor = _ThemeColor1
        DlWindowTitle1.GradientHighColor = _ThemeColor2

        gMainPanel.GradientLowColor = _ThemeColor1
        gMainPanel.GradientHighColor = _ThemeColor2

        btnZoomIn.BackColor = _ThemeColor1
        btnZoomOut.BackColor = _ThemeColor1

        pLowerStats.BackColor = _ThemeColor1

        btnAddGroup.BackColor = _ThemeColor2
        btnAddServer.BackColor = _ThemeColor2

    End Sub

#End Region

#Region "Functions (Public)"
    ''' <summary>
    ''' Copies the stored server address, authentication type, user name and password into the
    ''' repository connection's settings, then refreshes EnableInstantGroups. The reads run in
    ''' order, so an exception leaves earlier fields already set and later ones untouched; it is
    ''' reported, not rethrown. Enum.TryParse assigns the enum's zero value when the stored text
    ''' does not parse. A stored InstantGroups value that is not Boolean text makes CBool throw,
    ''' which lands in the same catch.
    ''' </summary>
    Public Sub loadSettingsFromReg()
        Dim sAuthType As String
        Dim defconnSet As SQLLibConnectionSettings = _RepositoryItems.Connection.Settings

        Try
            defconnSet.Server_Address = Reg.GetValue("Server_Address", Nothing, False)
            sAuthType = Reg.GetValue("Authentication_Type", SQLLibConnectionSettings.Authentication_Type_Enum.Authentication_Type_Windows, True)
            [Enum].TryParse(sAuthType, defconnSet.Authentication_Type)
            defconnSet.Username = Reg.GetValue("Username", "sa", True)
            defconnSet.Password = Reg.GetValue("Password", "", True)

            Me.EnableInstantGroups = CBool(Reg.GetValue("InstantGroups", "True", True))
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try

        defconnSet = Nothing
    End Sub
    ''' <summary>
    ''' Calls the collection's Load and takes the servers and groups tables from its indexer, but
    ''' only when DTIsReady is False or a reload is forced. When the load is skipped, bRet stays
    ''' False, so DTIsReady falls back to False and the next call loads again. On an exception
    ''' DTIsReady keeps its previous value. This method runs on Thread_DTLoader when AsyncLoad is
    ''' True, so DT and DT_Groups are then written from that thread.
    ''' </summary>
    Private Function LoadDataTables(Optional forceReload As Boolean = False) As Boolean
        Dim bRet As Boolean
        Try
            If DTIsReady = False Or forceReload Then
                bRet = _RepositoryItems.Load
                DT = _RepositoryItems(GalteZa.DLRepositoryCollection.RepositoryType_Enum.Servers)
                DT_Groups = _RepositoryItems(GalteZa.DLRepositoryCollection.RepositoryType_Enum.Groups)
            End If
            DTIsReady = bRet
        Catch ex As Exception
            ReportError(ex, "LoadDataTables", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
        Return bRet
    End Function
    ''' <summary>
    ''' Drops the DLEffects instance once the control is disposed.
    ''' </summary>
    Private Sub UCRepository_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        FX = Nothing
    End Sub
    ''' <summary>
    ''' Asks before deleting the selected server, identified by its tree text. A Nothing selection
    ''' compares equal to "" in VB, so it skips the prompt. The repository row is deleted first; the
    ''' tree nodes with that name and the server count change only when serverDelete returns True.
    ''' </summary>
    Private Sub _confirmDeleteServer()
        Dim serverName As String = selectedServer
        Dim answer As MsgBoxResult


        If serverName <> "" Then
            answer = MsgBox("Delete " & serverName & "?", MsgBoxStyle.YesNo)
            If answer = MsgBoxResult.Yes Then
                Dim result As Boolean
                result = _RepositoryItems.serverDelete(serverName)
                If result = True Then
                    TreeView1.RemoveAllByName(serverName)
                    updateNumberOfServersLowerStats()
                End If

            End If
        End If

    End Sub
    ''' <summary>
    ''' Counts the rows in the "&lt;All&gt;" server table and writes that number as the label text.
    ''' </summary>
    Private Sub updateNumberOfServersLowerStats()
        Me.lblStatsNumOfServers.Text = RepositoryItems.ServersInGroup("<All>").Rows.Count
    End Sub
    ''' <summary>
    ''' Follows the same flow as _confirmDeleteServer, using the selected group's Tag name with an
    ''' unset Guid beside it. The server count label is not refreshed here.
    ''' </summary>
    Private Sub _confirmDeleteGroup()
        Dim groupname As String = selectedGroup
        Dim answer As MsgBoxResult

        If groupname <> "" Then
            answer = MsgBox("Delete " & groupname & "?", MsgBoxStyle.YesNo)
            If answer = MsgBoxResult.Yes Then
                Dim result As Boolean
                Dim guid_nothing As Guid
                result = _RepositoryItems.groupDelete(groupname, guid_nothing)
                If result = True Then
                    TreeView1.RemoveAllByName(groupname)
                End If
            End If
        End If
    End Sub
#End Region

#Region "Functions / Private"
    ''' <summary>
    ''' Raises the selection event for whatever selectedServer returns, including Nothing when a
    ''' group node is selected.
    ''' </summary>
    Private Sub ConnectToSelectedItems(sender As System.Object, e As System.EventArgs, IsDoubleClick As Boolean)
        RaiseEvent RepositoryItemSelected(GalteZa.DLRepositoryCollection.RepositoryType_Enum.Servers, selectedServerDetails(selectedServer), Nothing)
    End Sub
#End Region

#Region "Events (Private)"
    Private Sub TreeView1_DoubleClick(sender As Object, e As System.EventArgs) Handles TreeView1.DoubleClick
        ConnectToSelectedItems(sender, e, True)
    End Sub
    ''' <summary>
    ''' Runs on the worker thread and calls LoadDataTables without forcing, so a forced reload
    ''' depends on FillTree clearing DTIsReady before RunWorkerAsync.
    ''' </summary>
    Private Sub Thread_DTLoader_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Thread_DTLoader.DoWork
        If AsyncLoad Then
            LoadDataTables()
        End If
    End Sub
    Private Sub FindAndMark(NodeName As String, NodeImageKey As String)
        If Me.InvokeRequired Then
            Dim de As New _FindAndMarkDelegate(AddressOf FindAndMark)
            Me.Invoke(de, NodeName, NodeImageKey)
        Else
            Dim foundNodeArr() As TreeNode
            Dim foundNode As TreeNode

            Try
                foundNodeArr = TreeView1.Nodes.Find(NodeName, True)
                For Each foundNode In foundNodeArr
                    foundNode.ImageKey = NodeImageKey
                    foundNode.SelectedImageKey = NodeImageKey
                Next
            Catch ex As Exception
                ReportError(ex, "FindAndMark", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
            End Try
        End If
    End Sub
    Private Delegate Sub _FindAndMarkDelegate(NodeName As String, NodeImageKey As String)
    Private Sub FindAndHighlight(bSearchContains As Boolean, NodeName As String, HLColor As Color, Optional ByVal selectFirstItem As Boolean = True)
        Dim searchnames As TreeNodeCollection
        Dim foundNodeArr() As TreeNode
        Dim foundNode As TreeNode
        Dim R As Byte, G As Byte, B As Byte
        Dim colorChanged As Boolean = False
        Try

            If TreeShowGroups Then
                searchnames = TreeView1.TopNode.Nodes
            Else
                searchnames = TreeView1.Nodes
            End If

            If bSearchContains = False Then
                foundNodeArr = TreeView1.Nodes.Find(NodeName, True)
                For Each foundNode In foundNodeArr
                    foundNode.BackColor = HLColor
                    foundNode.EnsureVisible()
                Next
                Return
            End If

            For Each foundNode In searchnames
                If LCase(foundNode.Text).Contains(LCase(NodeName)) Then
                    foundNode.BackColor = HLColor
                    R = FX.CalcColorDiff(HLColor.R, Color.Black.R, 50)
                    G = FX.CalcColorDiff(HLColor.G, Color.Black.G, 50)
                    B = FX.CalcColorDiff(HLColor.B, Color.Black.B, 50)
                    foundNode.ForeColor = Color.FromArgb(255, R, G, B)
                    foundNode.Tag += "/hl/"
                    If selectFirstItem And Not colorChanged Then
                        TreeView1.SelectedNode = foundNode
                        colorChanged = True
                    End If
                    foundNode.EnsureVisible()
                Else
                    foundNode.BackColor = TreeView1.BackColor
                    foundNode.ForeColor = TreeView1.ForeColor
                    foundNode.Tag = Replace(foundNode.Tag, "/hl/", "", , , vbTextCompare)
                End If
            Next
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Adds the "Opened Servers" root, keyed and labelled by its name, as a green group heading.
    ''' FillTree calls this after clearing the nodes, so each fill has one such root, and no
    ''' children are added here.
    ''' </summary>
    Private Sub MarkOpenedServers()
        Dim ArrayPos As Integer
        Dim ServerName As String = ""
        Const rootBranchName As String = "Opened Servers"

        If TreeShowConnectedGroup Then
            Dim tnOpenStripe As TreeNode
            ArrayPos = 1

            tnOpenStripe = TreeView1.Nodes.Add(rootBranchName, rootBranchName)
            tnOpenStripe.ImageKey = "Group_Green"
            tnOpenStripe.SelectedImageKey = "Group_Green"
            tnOpenStripe.ForeColor = Color.DarkGreen

            If UseDynamicFonts Then
                tnOpenStripe.NodeFont = New Font(TreeView1.Font.FontFamily, 12, FontStyle.Regular)

            End If
        End If
    End Sub
    Private Sub Tree_RemoveServerFromOpened(StripeName As String)
        TreeView1.Nodes("Opened Servers").Nodes(StripeName).Remove()

    End Sub
    Private Sub Tree_AddServerToOpened(StripeName As String)
        If StripeName <> "" Then
            TreeView1.Nodes("Opened Servers").Nodes.Add(StripeName, StripeName)
        End If
    End Sub
    ''' <summary>
    ''' Sets menu item visibility from the current selection just before the context menu shows.
    ''' Errors are reported, and the menu still opens.
    ''' </summary>
    Private Sub cMenu_Tree_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cMenu_Tree.Opening
        Try
            EnableDisableMenuByContext()
        Catch ex As Exception
            ReportError(ex, "cMenu_Tree_Opening", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The server and the group context items both raise the server selection event.
    ''' </summary>
    Private Sub cMenu_Server_Click(sender As Object, e As System.EventArgs) Handles cMenu_Server.Click, cMenu_Group.Click
        ConnectToSelectedItems(sender, e, False)
    End Sub
    ''' <summary>
    ''' Shift with period or comma is swallowed here so that the character is not typed, and focus
    ''' moves to the tree. Global_Control_KeyDown also handles this box's KeyDown and steps through
    ''' the search hits for the same keys.
    ''' </summary>
    Private Sub txtSuperSearch_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtSuperSearch.KeyDown
        If (e.KeyCode = Keys.OemPeriod Or e.KeyCode = Keys.Oemcomma) And e.Shift = True Then
            e.SuppressKeyPress = True
            TreeView1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the tree without forcing a table reload.
    ''' </summary>
    Private Sub mnuMain_Reload_Click(sender As Object, e As System.EventArgs) Handles mnuMain_Reload.Click
        FillTree()
    End Sub
    Private Sub TreeView1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
    End Sub
    ''' <summary>
    ''' Opens a new add server dialog beside the parent form, with its left edge at the parent's
    ''' right edge and the tops aligned. enforceInsert and the collection are assigned after Show,
    ''' so they are not yet set while the dialog's Load runs. Without a parent form the positioning
    ''' throws, the dialog stays open, and the error is reported.
    ''' </summary>
    Private Sub _AddNewServerWindow(enforceInsert As Boolean)
        Dim ParentFormWin As Form

        Try
            Dim Frm As New frmAddNewServerDialog
            Frm.Hide()
            Frm.Show()

            ParentFormWin = Me.ParentForm
            Frm.Left = ParentFormWin.Left + ParentFormWin.Width
            Frm.Top = ParentFormWin.Top

            Frm.UcRepositoryAddServer1.enforceInsert = enforceInsert
            Frm.UcRepositoryAddServer1.RepositoryCollection = _RepositoryItems
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Unlike _AddNewServerWindow, this sets the collection and the server being edited before
    ''' Show. The same server name is passed as both the edit name and the edit address.
    ''' </summary>
    Private Sub _doEditExistingServer(serverName As String)
        Dim ParentFormWin As Form
        Try
            Dim Frm As New frmAddNewServerDialog

            Frm.UcRepositoryAddServer1.RepositoryCollection = Me._RepositoryItems

            Frm.Hide()
            Frm.UcRepositoryAddServer1.EditExistingServerName = serverName
            Frm.UcRepositoryAddServer1.EditExistingServerAddress = serverName

            Frm.Show()

            ParentFormWin = Me.ParentForm
            Frm.Left = ParentFormWin.Left + ParentFormWin.Width
            Frm.Top = ParentFormWin.Top
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the add group dialog beside the parent form. There is no Try block here, so a missing
    ''' parent form throws to the caller after the dialog is already shown.
    ''' </summary>
    Private Sub _DoAddNewGroup()
        Dim ParentFormWin As Form
        Dim Frm As New frmRepositoryAddGroupHost

        Frm.UcRepositoryAddGroup1.RepositoryCollection = _RepositoryItems

        ParentFormWin = Me.ParentForm
        Frm.Show()
        Frm.Left = ParentFormWin.Left + ParentFormWin.Width
        Frm.Top = ParentFormWin.Top
    End Sub
    ''' <summary>
    ''' Opens the group dialog for the selected group's name with the collection attached; the
    ''' dialog is not repositioned.
    ''' </summary>
    Private Sub _DoEditExistingGroup()
        Dim Frm As New frmRepositoryAddGroupHost

        Frm.UcRepositoryAddGroup1.ExistingGroupname = selectedGroup
        Frm.UcRepositoryAddGroup1.RepositoryCollection = _RepositoryItems
        Frm.Show()
        Exit Sub
    End Sub
    ''' <summary>
    ''' A selected server takes precedence. The group dialog opens only when no server is selected
    ''' and the node has a group Tag, so selecting "&lt;All&gt;" or an instant grouping node opens
    ''' nothing.
    ''' </summary>
    Private Sub getItemProperties()
        Dim srvName As String
        Dim grpName As String

        srvName = selectedServer
        grpName = selectedGroup

        If srvName IsNot Nothing Then
            _doEditExistingServer(srvName)
        ElseIf grpName IsNot Nothing Then
            _DoEditExistingGroup()
        End If
    End Sub


    Private Sub btnAddServer_ButtonClick(sender As System.Object, e As System.EventArgs) Handles btnAddServer.ButtonClick
        _AddNewServerWindow(True)
    End Sub
    ''' <summary>
    ''' Pumps pending window messages and reports anything that throws. Calls written as Me.DoEvents
    ''' reach this wrapper; the plain Application.DoEvents calls in FillTree do not.
    ''' </summary>
    Private Sub DoEvents()
        Try
            My.Application.DoEvents()
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Global_Control_KeyDown also handles Me.KeyDown, so both methods run for one key press on the
    ''' control itself. Shift with period then calls _SearchResultsTagNext once in each method.
    ''' Delete reaches _confirmDeleteServer here without the tree focus check.
    ''' </summary>
    Private Sub UCRepository_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Delete Then
                _confirmDeleteServer()
            End If
            If e.KeyCode = Keys.OemPeriod And e.Shift = True Then
                _SearchResultsTagNext()
            End If
            If e.KeyCode = Keys.Oemcomma And e.Shift = True Then
                _SearchResultsTagNext(False)
            End If
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the product version in the menu and applies the stored tree font size, falling back to
    ''' the current size, without writing it back. The search box then takes focus.
    ''' </summary>
    Private Sub UCRepository_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        mnuMain_Version_Disabled.Text = "Shared Repository v" & Me.ProductVersion

        setTreeFontSize(Reg.GetValue("TreeFontSize", TreeView1.Font.Size, False), False)
        txtSuperSearch.Focus()
        txtSuperSearch.Select()
    End Sub
    Private Sub DlAlphaButton2_ButtonClick(sender As System.Object, e As System.EventArgs) Handles DlAlphaButton2.ButtonClick
        FillTree()
    End Sub
    ''' <summary>
    ''' Reuses the single configuration form unless it was disposed, then shows it to the right of
    ''' the parent form with the tops aligned. A missing parent form throws after Show, and nothing
    ''' here catches it.
    ''' </summary>
    Private Sub ShowConfig()
        Dim parentFormWin As Form
        Dim Frm As frmRepositoryConfigHost

        If ConfigForm.IsDisposed Then
            ConfigForm = New frmRepositoryConfigHost
        End If

        parentFormWin = Me.ParentForm

        Frm = ConfigForm
        Frm.Show()
        Frm.Left = parentFormWin.Left + parentFormWin.Width
        Frm.Top = parentFormWin.Top

    End Sub
    Private Sub btnConfig_ButtonClick(sender As System.Object, e As System.EventArgs) Handles btnMore.ButtonClick
        ShowConfig()
    End Sub
    Private Sub ServerToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ServerToolStripMenuItem.Click
        _AddNewServerWindow(True)
    End Sub
    ''' <summary>
    ''' The delete menu item and btnDelete both go through _DoDeleteSelectedObject, so they delete
    ''' groups as well as servers.
    ''' </summary>
    Private Sub DeleteServerToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DeleteServerToolStripMenuItem.Click, btnDelete.ButtonClick
        _DoDeleteSelectedObject()
    End Sub
    ''' <summary>
    ''' Servers take priority; a node that is neither a server nor a tagged group does nothing.
    ''' </summary>
    Private Sub _DoDeleteSelectedObject()
        If selectedServer IsNot Nothing Then
            _confirmDeleteServer()
        ElseIf selectedGroup IsNot Nothing Then
            _confirmDeleteGroup()
        End If
    End Sub
    ''' <summary>
    ''' Moves the selection through the highlighted search hits, clamping first and then stepping.
    ''' With 3 hits and _NodeNavigator at 0, forward presses select items 1, 2, 2; backward presses
    ''' then select 1, 0, 0. So a fresh forward step never lands on item 0. If the list shrinks to 2
    ''' while the index is 4, the index is clamped to 1 before moving.
    ''' </summary>
    Private Sub _SearchResultsTagNext(Optional ByVal bMoveForward As Boolean = True)
        Dim myList As List(Of TreeNode)

        If TreeView1.HighlightedNodes Is Nothing Then Exit Sub
        myList = TreeView1.HighlightedNodes()
        If myList.Count = 0 Then Exit Sub
        If _NodeNavigator > myList.Count - 1 Then _NodeNavigator = myList.Count - 1

        If bMoveForward = True Then
            If _NodeNavigator < myList.Count - 1 Then _NodeNavigator += 1
        Else
            If _NodeNavigator > 0 Then _NodeNavigator -= 1
        End If

        TreeView1.SelectedNode = myList.Item(_NodeNavigator)
        TreeView1.SelectedNode.EnsureVisible()
        myList = Nothing
    End Sub
    Private Sub btnSearchNavigateNext_ButtonClick(sender As System.Object, e As System.EventArgs) Handles btnSearchNavigateNext.ButtonClick
        _SearchResultsTagNext()
    End Sub
    Private Sub btnSearchNavigatePrev_ButtonClick(sender As System.Object, e As System.EventArgs) Handles btnSearchNavigatePrev.ButtonClick
        _SearchResultsTagNext(False)
    End Sub
    ''' <summary>
    ''' Shared key handler for the control, the tree and the search box. Delete acts only when the
    ''' tree has focus. Shift with period or comma steps through the search hits. Alt with A, G or S
    ''' adds a server, adds a group or focuses the search box.
    ''' </summary>
    Private Sub Global_Control_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown, TreeView1.KeyDown, txtSuperSearch.KeyDown
        Try
            If e.KeyCode = Keys.Delete And TreeView1.Focused = True Then
                _DoDeleteSelectedObject()
            End If
            If e.KeyCode = Keys.OemPeriod And e.Shift = True Then
                _SearchResultsTagNext()
            End If
            If e.KeyCode = Keys.Oemcomma And e.Shift = True Then
                _SearchResultsTagNext(False)
            End If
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
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub
    Private Sub TreeView1_QueryContinueDrag(sender As Object, e As System.Windows.Forms.QueryContinueDragEventArgs) Handles TreeView1.QueryContinueDrag
    End Sub
    Private Sub TreeView1_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseMove
        txtMouseXY.Text = e.X & "." & e.Y
    End Sub

    ''' <summary>
    ''' A group change forces the tables to reload before the rebuild, so the groups table and the
    ''' assign submenu change too. A server change rebuilds without forcing. Other states are
    ''' ignored.
    ''' </summary>
    Private Sub _RepositoryItems_RepositoryChanged(NewState As DLRepositoryCollection.RepositoryState_Enum, WhichObjects As DLRepositoryCollection.RepositoryType_Enum) Handles _RepositoryItems.RepositoryChanged
        If NewState = DLRepositoryCollection.RepositoryState_Enum.StateChanged Then
            If WhichObjects = DLRepositoryCollection.RepositoryType_Enum.Groups Then
                FillTree(True)
            Else
                FillTree()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The edit button and the Properties menu item share getItemProperties.
    ''' </summary>
    Private Sub btnEditServer_ButtonClick(sender As Object, e As System.EventArgs) Handles btnEditServer.ButtonClick
        getItemProperties()
    End Sub
    Private Sub PropertiesToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PropertiesToolStripMenuItem.Click
        getItemProperties()
    End Sub
    ''' <summary>
    ''' Enter with text in the box runs FindAll on the tree with the search text. It then moves
    ''' focus to the tree so that Shift with period or comma can step through the hits.
    ''' </summary>
    Private Sub txtSuperSearch_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtSuperSearch.KeyUp
        ' Quick Search & Go
        If e.KeyCode = Keys.Enter And txtSuperSearch.Text <> "" Then
            TreeView1.FindAll(txtSuperSearch.Text, True, False, True, False, Nothing, True, True, True, True, True, True, False)
            TreeView1.Select()
        End If
    End Sub
    Private Sub txtSuperSearch_TextChanged(sender As Object, e As System.EventArgs) Handles txtSuperSearch.TextChanged
    End Sub
    Private Sub _textbox1Popup()
        Dim intellisensePosition As Point

        intellisensePosition.X = txtSuperSearch.Left + 14
        intellisensePosition.Y = (pSearchPanel.Top + pSearchPanel.Height) + 14
        DlIntellisenseBox1.Popup(txtSuperSearch.Text, intellisensePosition)
    End Sub
    ''' <summary>
    ''' Puts the chosen entry in the search box with the caret after it and searches as Enter does,
    ''' but leaves focus in the box.
    ''' </summary>
    Private Sub DlIntellisenseBox1_intellisenseItemSelected(itemKey As String) Handles DlIntellisenseBox1.intellisenseItemSelected
        txtSuperSearch.Text = itemKey
        txtSuperSearch.SelectionStart = txtSuperSearch.TextLength
        TreeView1.FindAll(txtSuperSearch.Text, True, False, True, False, Nothing, True, True, True, True, True, True, False)
    End Sub
    Private Sub mnuRepositoryConfiguration_Click(sender As Object, e As System.EventArgs) Handles mnuRepositoryConfiguration.Click, mnuMain_Configuration.Click
        ShowConfig()
    End Sub
    Private Sub GroupToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles GroupToolStripMenuItem.Click
        _DoAddNewGroup()
    End Sub
    Private Sub btnAddGroup_ButtonClick(sender As System.Object, e As System.EventArgs) Handles btnAddGroup.ButtonClick
        _DoAddNewGroup()
    End Sub
#End Region

#Region "Groups setup and Context Menu"
    Public Sub AssignServerToGroup_Click(sender As Object, e As System.EventArgs)
    End Sub
    ''' <summary>
    ''' Rebuilds the assign to group submenu from DT_Groups, one item per row labelled with
    ''' GroupName. Each item's Click goes to mnuAssignServerToGroup_Click. Before any load,
    ''' DT_Groups is an empty table, so the submenu stays empty.
    ''' </summary>
    Private Sub fillGroupsSubMenu()
        mnuAssignServerToGroup.DropDownItems.Clear()
        For counter As Integer = 0 To (DT_Groups.Rows.Count - 1)
            Dim mItem As ToolStripItem
            mItem = mnuAssignServerToGroup.DropDownItems.Add(CStr(DT_Groups.Rows(counter)("GroupName")))
            AddHandler mItem.Click, AddressOf mnuAssignServerToGroup_Click
        Next
    End Sub
    Private Sub DlWindowTitle1_Close_MouseClick(sender As Object, e As System.EventArgs)
        RaiseEvent Closed()
    End Sub
    ''' <summary>
    ''' Reads the target group from the clicked item's text, as fillGroupsSubMenu labelled it, and
    ''' assigns the selected server to that group.
    ''' </summary>
    Private Sub mnuAssignServerToGroup_Click(sender As Object, e As System.EventArgs)
        Dim targetGroup As String

        targetGroup = CType(sender, ToolStripMenuItem).Text
        _RepositoryItems.serverGroupAssign(selectedServer, targetGroup)
    End Sub
    ''' <summary>
    ''' Takes the group from the Tag of the selected server's parent. Under a repository group that
    ''' Tag is the group name. Under "&lt;All&gt;" or an instant grouping node the parent has no
    ''' Tag, so Nothing is passed. This item is shown only when a server is selected, so
    ''' SelectedNode is expected to be set here.
    ''' </summary>
    Private Sub mnuUnassignServerFromGroup_Click(sender As System.Object, e As System.EventArgs) Handles mnuUnassignServerFromGroup.Click
        Dim groupName As String

        If Not TreeView1.SelectedNode.Parent Is Nothing Then
            groupName = TreeView1.SelectedNode.Parent.Tag
            _RepositoryItems.serverGroupUnassign(selectedServer, groupName)
        End If

    End Sub
    ''' <summary>
    ''' Decides which context menu items show, based on the selected node's ImageKey.
    ''' </summary>
    Private Sub EnableDisableMenuByContext()
        Dim objImageKey As String

        ' selectedServer matches any ImageKey containing "Server", so these three items also show
        ' for cloned server nodes under the instant grouping branch.
        If selectedServer IsNot Nothing Then
            mnuAssignServerToGroup.Visible = True
            mnuUnassignServerFromGroup.Visible = True
            ServerInfoToolStripMenuItem.Visible = True
        Else
            mnuAssignServerToGroup.Visible = False
            mnuUnassignServerFromGroup.Visible = False
            ServerInfoToolStripMenuItem.Visible = False

        End If
        If Not TreeView1.SelectedNode Is Nothing Then
            ' RIGHT CLICK -> GROUP
            objImageKey = TreeView1.SelectedNode.ImageKey
            ' Only these keys and numbered group keys such as "Group3" match, ignoring case under
            ' Option Compare Text. A server marked Server_Online leaves both items as they were
            ' last set.
            If objImageKey = "Server" OrElse objImageKey = "Server_Opened" Then
                cMenu_Server.Visible = True
                cMenu_Group.Visible = False
            ElseIf objImageKey = "Group" OrElse objImageKey Like "Group#*" Then
                cMenu_Server.Visible = False
                cMenu_Group.Visible = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' The deploy start and completion events show and hide the progress panel.
    ''' </summary>
    Private Sub _RepositoryItems_RepositoryDeployCompleted() Handles _RepositoryItems.RepositoryDeployCompleted
        pProgressbarPanel.Visible = False
    End Sub
    Private Sub _RepositoryItems_RepositoryDeployStarted() Handles _RepositoryItems.RepositoryDeployStarted
        pProgressbarPanel.Visible = True
    End Sub
    ''' <summary>
    ''' Writes the reported percent into the bar and pumps messages so that the bar repaints while
    ''' the deploy runs. ProgressBar.Value requires a percent within the bar's Minimum to Maximum
    ''' range.
    ''' </summary>
    Private Sub _RepositoryItems_SQLExecutionProgress(Item As Integer, OutOfItem As Integer, percent As Integer) Handles _RepositoryItems.SQLExecutionProgress

        pbProgress.Value = percent
        pbProgress.Refresh()
        DoEvents()
    End Sub

    ''' <summary>
    ''' Deploys a repository database over the connection that the configuration form supplies.
    ''' </summary>
    Private Sub ConfigForm_AskingToCreateRepository(sqlConn As SqlLib) Handles ConfigForm.AskingToCreateRepository
        DeployRepositoryDatabase(sqlConn)
    End Sub
    ''' <summary>
    ''' Re-reads the registry settings and rebuilds with a forced table reload; FillTree reads the
    ''' registry again on entry.
    ''' </summary>
    Private Sub ConfigForm_AskingToReloadRepository() Handles ConfigForm.AskingToReloadRepository
        loadSettingsFromReg()
        FillTree(True)
    End Sub

#End Region

#Region "Zoom and Tree Font"
    ''' <summary>
    ''' A newsize of 0 means reading the stored size, defaulting to 12, and never saving. Any other
    ''' size is saved as a DWord when SaveToRegistry is True. Either way the tree font is rebuilt in
    ''' the same family. For example, ZoomIn from 12 saves 13, and the FillTree that follows calls
    ''' this with 0 and reads 13 back.
    ''' </summary>
    Private Sub setTreeFontSize(Optional ByVal newsize As Integer = 0, Optional SaveToRegistry As Boolean = True)
        Dim sThisFont As FontFamily

        Try
            If newsize = 0 Then
                newsize = Reg.GetValue("TreeFontSize", 12, True)
            Else
                If newsize = 0 Then newsize = 12 ' This is Minimum allowed, 0 is once in a while reported with font error
                If SaveToRegistry Then Reg.SetValue("TreeFontSize", newsize, Microsoft.Win32.RegistryValueKind.DWord)
            End If
            sThisFont = TreeView1.Font.FontFamily
            TreeView1.Font = New Font(sThisFont, newsize)
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub

    Private Sub btnZoomIn_ButtonClick(sender As System.Object, e As System.EventArgs) Handles btnZoomIn.ButtonClick
        ZoomIn()
    End Sub

    Private Sub btnZoomOut_ButtonClick(sender As System.Object, e As System.EventArgs) Handles btnZoomOut.ButtonClick
        ZoomOut()
    End Sub

    ''' <summary>
    ''' Grows the tree font by one point, up to 23: at 22 the new size 23 passes, and at 23 the new
    ''' size 24 stops. FillTree then rebuilds so that node fonts and ItemHeight follow the new size.
    ''' </summary>
    Public Sub ZoomIn()
        Dim newF As Single

        newF = TreeView1.Font.Size + 1
        If newF >= 24 Then Exit Sub
        setTreeFontSize(newF)
        FillTree()
    End Sub

    ''' <summary>
    ''' Shrinks the tree font by one point, down to 8: at 9 the new size 8 passes, and at 8 the new
    ''' size 7 stops.
    ''' </summary>
    Public Sub ZoomOut()
        Dim sThisFont As FontFamily
        Dim newF As Single

        sThisFont = TreeView1.Font.FontFamily
        newF = TreeView1.Font.Size - 1
        If newF <= 7 Then Exit Sub

        setTreeFontSize(newF)
        FillTree()
    End Sub

#End Region

#Region "Populate TreeView"
    ''' <summary>
    ''' Server rows for the group currently being filled. FillTree reassigns it for each group, so
    ''' after a fill it holds the last group's servers; LoadDataTables also writes it.
    ''' </summary>
    Private DT As DataTable
    ''' <summary>
    ''' Starts as an empty table, so fillGroupsSubMenu and FillTree's group loop find zero rows
    ''' before the first load.
    ''' </summary>
    Private DT_Groups As New DataTable
    ''' <summary>
    ''' Filled by the background workers; applyInstantGroupsToTree does nothing until both tables
    ''' exist.
    ''' </summary>
    Private DT_ServersByVersion As DataTable
    Private DT_ServersByStatus As DataTable

    ''' <summary>
    ''' Enter raises the selection event only when EnterActsAsDoubleClick is on and a server node is
    ''' selected; a Nothing selection equals "" in VB string comparison.
    ''' </summary>
    Private Sub TreeView1_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TreeView1.KeyUp
        ' Connect to highlighted object:
        If e.KeyCode = Keys.Enter And EnterActsAsDoubleClick And selectedServer <> "" Then
            ConnectToSelectedItems(sender, e, True)
        End If
    End Sub

    ''' <summary>
    ''' Builds a multiplier holding one SqlLib per row of the "&lt;All&gt;" servers table, each with
    ''' settings converted from its row. With ignoreDefaultDatabase, SQL Server entries are pointed
    ''' at master, and a positive forceTimeoutSec replaces the connection timeout. The default of -1
    ''' keeps the timeout, and without ignoreDefaultDatabase the timeout is left alone. Both callers
    ''' pass True and 3.
    ''' </summary>
    Private Function getRepositoryAsSQLLibMultiplierObject(Optional ignoreDefaultDatabase As Boolean = False, Optional forceTimeoutSec As Integer = -1) As SQLLibMultiplier
        Dim sqlObj As New SQLLibMultiplier(MyLogger)
        Dim serverLib As SqlLib
        Dim dtGetServers As DataTable

        dtGetServers = _RepositoryItems.ServersInGroup("<All>")

        For Each dr In dtGetServers.Rows
            serverLib = New SqlLib(MyLogger)
            serverLib.Settings = RepositoryItems.serverDataRowToSqlLibSettings(dr)
            If ignoreDefaultDatabase Then
                If serverLib.Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_SQLServer Then
                    serverLib.Settings.Database = "master"
                End If
                If forceTimeoutSec > 0 Then
                    serverLib.Settings.ConnectionTimeout = forceTimeoutSec
                End If
            End If
            sqlObj.SQLLibCollection.Add(serverLib)
            serverLib = Nothing
        Next
        Return sqlObj
    End Function
    ''' <summary>
    ''' Runs on BackgroundWorker2_VersionStatus. The result replaces DT_ServersByVersion only on
    ''' success; when instant groups are off or the query throws, the previous table stays.
    ''' </summary>
    Private Sub getAllServerVersions()
        Dim sqlmultiplier As SQLLibMultiplier
        Dim resultTable As DataTable
        Try
            If EnableInstantGroups Then
                sqlmultiplier = getRepositoryAsSQLLibMultiplierObject(True, 3)
                sqlmultiplier.LoggerObject = MyLogger
                resultTable = sqlmultiplier.getSQLServerVersion(True)
                WriteDebug("getAllServerVersions completed with " & resultTable.Rows.Count.ToString & " Row/s", "", DLLogger.LogSeverity_Enum.LogSeverity_Verbose)
                DT_ServersByVersion = resultTable
            End If
        Catch ex As Exception
            ReportError(ex, "getAllServerVersions", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Follows the same pattern as getAllServerVersions on BackgroundWorker1_OnlineStatus, filling
    ''' DT_ServersByStatus from the connection status check.
    ''' </summary>
    Private Sub getAllServerStatuses()
        Dim sqlmultiplier As SQLLibMultiplier
        Dim resulttable As DataTable

        Try
            If EnableInstantGroups Then
                sqlmultiplier = getRepositoryAsSQLLibMultiplierObject(True, 3)

                sqlmultiplier.LoggerObject = MyLogger
                resulttable = sqlmultiplier.ValidateConnectionStatus()
                WriteDebug("getAllServerStatuses completed with " & resulttable.Rows.Count.ToString & " Row/s", "", DLLogger.LogSeverity_Enum.LogSeverity_Verbose)
                DT_ServersByStatus = resulttable
            End If
        Catch ex As Exception
            ReportError(ex, "getAllServerStatuses", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Defaults the brushes to red background and white foreground. It returns a plain clone unless
    ''' GroupNumberDisplay is DisplayIconNumber. In that case it returns the icon FX draws from the
    ''' original image with the number embedded.
    ''' </summary>
    Private Function embedNumberInIcon(thenumber As Integer, theImage As Bitmap, Optional BackColor As Brush = Nothing, Optional ForeColor As Brush = Nothing) As Bitmap
        If BackColor Is Nothing Then BackColor = Brushes.Red
        If ForeColor Is Nothing Then ForeColor = Brushes.White

        Dim newImage As Bitmap = CType(theImage.Clone, Bitmap)
        If GroupNumberDisplay = GroupNumberDisplayEnum.DisplayIconNumber Then
            newImage = FX.embedNumberInIcon(thenumber, theImage, BackColor, ForeColor, Nothing)
        End If
        Return newImage
    End Function
    ''' <summary>
    ''' Rebuilds the whole tree in order: registry settings, connection check, table load, the
    ''' "&lt;All&gt;" node, one node per group, the "Opened Servers" root, the search lists, then
    ''' the instant grouping workers. forceReload makes the tables reload. showConfigIfNotConnected
    ''' opens the configuration form when the repository is not online. DoEvents calls for each node
    ''' keep the window responsive, so other handlers can run during the build.
    ''' </summary>
    Public Sub FillTree(Optional forceReload As Boolean = False, Optional showConfigIfNotConnected As Boolean = False)

        Dim sServName As String
        Dim grpCounter As Integer
        Dim grpIndex As Integer
        Dim treeServer As TreeNode
        Dim treeGroup As String
        Dim fontSize As Single = 0, maxFontSize As Single = 0
        Dim ItemIcon As Image, ItemIconNew As Image
        Dim ComboListItemeArray As New List(Of String)
        Dim bRefreshIntellisense As Boolean = True

        ' Settings are read before the connection check so that the check uses the stored server
        ' and credentials.
        loadSettingsFromReg()
        Application.DoEvents()

        ' Any state other than online leaves the current tree untouched; the message and the
        ' configuration form appear only when the caller asks for them.
        If _RepositoryItems.Connection.ValidateConnectionStatus <> SqlLib.Connection_Status_Enum.Connection_Status_Online Then
            If showConfigIfNotConnected Then
                MsgBox("Could not establish connection to repository database" & vbCrLf & " Click OK to configure")
                ShowConfig()
            End If
            Exit Sub
        End If

        ' Clear existing and Load DataTable
        If AsyncLoad = True Then
            ' A BackgroundWorker throws InvalidOperationException if RunWorkerAsync is called
            ' while it is busy, so an earlier load is waited out first. Clearing DTIsReady makes
            ' the worker's unforced LoadDataTables reload.
            Do While Thread_DTLoader.IsBusy
                Me.DoEvents()
                System.Threading.Thread.Sleep(10)
            Loop
            If forceReload Then
                DTIsReady = False
            End If
            Thread_DTLoader.RunWorkerAsync()
        Else
            LoadDataTables(forceReload)
        End If

        WriteDebug("FillTree Started", "", DLLogger.LogSeverity_Enum.LogSeverity_Verbose)
        ' Reapplies the stored font size without saving anything.
        setTreeFontSize(0, False)
        ' Begin UI Work
        ' ---------------------------------------------------------
        With gLoading
            .StylePreset = MRG.Controls.UI.LoadingCircle.StylePresets.Custom
            .InnerCircleRadius = 10
            .OuterCircleRadius = 20
            .Active = True
            .Visible = True
        End With
        Application.DoEvents()

        ' Wait for Thread_DTLoader to finish:
        If DTIsReady = False OrElse Thread_DTLoader.IsBusy Then
            ' Pumps messages every 10 ms until the loader finishes. The build below does not check
            ' DTIsReady afterwards: the "<All>" rows come from ServersInGroup directly, while the
            ' group list comes from DT_Groups.
            MyLogger.WriteToLog("Waiting for DataTables thread to load", DLLogger.LogSeverity_Enum.LogSeverity_Verbose, "")
            Me.Cursor = Cursors.WaitCursor
            Me.Refresh()
            Me.DoEvents()
            Do While Thread_DTLoader.IsBusy
                Me.DoEvents()
                System.Threading.Thread.Sleep(10)
            Loop
        End If
        ' ---------------------------------------------------------

        ' Fill Treeview with values coming from DB.
        Try
            With TreeView1
                ' Hides the tree and the search panel and suspends layout while every node is
                ' replaced.
                .SuspendLayout()
                .Nodes.Clear()
                .Visible = False
                pSearchPanel.Visible = False
                treeGroup = "<All>"
                ' Load All Servers
                DT = _RepositoryItems.ServersInGroup(treeGroup)

                ' With groups on, "<All>" gets a key and text of its own name, plus " (n)" in text
                ' mode, so 5 servers give "<All> (5)". Its "Group_All" icon is drawn from
                ' "Group_Yellow" and replaced on each fill because the count changes.
                If TreeShowGroups Then
                    ' Add mythical "ALL" node
                    treeServer = .Nodes.Add(treeGroup, treeGroup)
                    treeServer.Text = If(GroupNumberDisplay = GroupNumberDisplayEnum.DisplayTextNumber, treeGroup & " (" & DT.Rows.Count & ")", treeGroup)
                    treeServer.ForeColor = Color.DarkRed
                    If UseDynamicFonts Then treeServer.NodeFont = New Font(TreeView1.Font.FontFamily, 14, FontStyle.Bold)
                    ItemIcon = ImageList1.Images("Group_Yellow")
                    ItemIcon = embedNumberInIcon(DT.Rows.Count, CType(ItemIcon, Bitmap))
                    If ImageList1.Images.ContainsKey("Group_All") Then ImageList1.Images.RemoveByKey("Group_All")
                    ImageList1.Images.Add("Group_All", ItemIcon)
                    treeServer.ImageKey = "Group_All"
                    treeServer.SelectedImageKey = "Group_All"
                Else
                    ' Without groups, servers go to the root.
                    treeGroup = ""
                End If

                ' Update number of servers
                If _showLowerStats Then
                    updateNumberOfServersLowerStats()
                End If

                ' The main loop that populates the tree 
                grpCounter = 0
                ' Each server node takes the logical name as both its text and its Name, so
                ' lookups by name find it. Its Tag is the address, which the instant grouping
                ' matches on. The tooltip lists address and port on two lines, and the name goes
                ' to both the autocomplete source and the intellisense list.
                While grpCounter < DT.Rows.Count
                    sServName = DT.Rows(grpCounter)("ServerLogicalName").ToString
                    If TreeShowGroups Then
                        treeServer = .Nodes(treeGroup).Nodes.Add(sServName)
                    Else
                        treeServer = .Nodes.Add(sServName)
                    End If
                    treeServer.Name = sServName
                    txtSuperSearch.AutoCompleteCustomSource.Add(treeServer.Text)
                    ComboListItemeArray.Add(treeServer.Text)
                    treeServer.ImageKey = "Server"
                    treeServer.SelectedImageKey = "Server_Opened"
                    sServName = "IP: " & DT.Rows(grpCounter)("ServerAddress").ToString & vbCrLf & "Port: " & DT.Rows(grpCounter)("Port").ToString
                    treeServer.ToolTipText = sServName
                    treeServer.Tag = DT.Rows(grpCounter)("ServerAddress").ToString

                    grpCounter += 1
                    Application.DoEvents()
                End While

                grpCounter = 0
                If TreeShowGroups Then
                    ' Adds one node per group row, keyed, labelled and tagged with the group name,
                    ' so selectedGroup can read its Tag. DT is reloaded with that group's servers.
                    For grpIndex = 0 To DT_Groups.Rows.Count - 1
                        Application.DoEvents()
                        treeGroup = DT_Groups.Rows(grpIndex)("GroupName").ToString

                        DT = Nothing
                        DT = _RepositoryItems.ServersInGroup(treeGroup)
                        treeServer = .Nodes.Add(treeGroup, treeGroup)
                        treeServer.Text = If(GroupNumberDisplay = GroupNumberDisplayEnum.DisplayTextNumber, treeGroup & " (" & DT.Rows.Count & ")", treeGroup)
                        treeServer.Tag = treeGroup
                        treeServer.ForeColor = Color.DarkBlue
                        ' Group icons are cached by count. A group with 3 servers uses "Group3",
                        ' drawn once from "Group" and reused by any later group of 3; that key
                        ' also matches the "Group#*" pattern in EnableDisableMenuByContext.
                        If Not ImageList1.Images.ContainsKey("Group" & DT.Rows.Count) Then
                            ItemIcon = ImageList1.Images("Group")
                            ItemIconNew = embedNumberInIcon(DT.Rows.Count, CType(ItemIcon, Bitmap))
                            ImageList1.Images.Add("Group" & DT.Rows.Count, ItemIconNew)
                        End If
                        treeServer.ImageKey = "Group" & DT.Rows.Count
                        treeServer.SelectedImageKey = "Group" & DT.Rows.Count

                        txtSuperSearch.AutoCompleteCustomSource.Add(treeGroup)
                        ComboListItemeArray.Add(treeGroup)

                        ' Adjust Font Size
                        If UseDynamicFonts Then
                            ' The font grows 0.6 points per server from 8, capped at 16: 5 servers
                            ' give 11, and 14 servers give 16.4, so 16. maxFontSize keeps the
                            ' largest value for ItemHeight.
                            fontSize = 8 + (0.6 * DT.Rows.Count)
                            If fontSize > 16 Then fontSize = 16
                            If fontSize > maxFontSize Then maxFontSize = fontSize
                            treeServer.NodeFont = New Font(TreeView1.Font.FontFamily, fontSize, FontStyle.Regular)
                        End If

                        MyLogger.WriteToLog("Adding to group " & treeGroup, DLLogger.LogSeverity_Enum.LogSeverity_Verbose, "")
                        grpCounter = 0
                        While grpCounter < DT.Rows.Count
                            sServName = DT.Rows(grpCounter)("ServerLogicalName").ToString
                            ' Member nodes get no SelectedImageKey, and their Name comes from the
                            ' row's column at index 1 rather than from ServerLogicalName as in the
                            ' "<All>" loop.
                            treeServer = .Nodes(treeGroup).Nodes.Add(sServName)
                            treeServer.ImageKey = "Server"
                            treeServer.Name = DT.Rows(grpCounter)(1).ToString
                            treeServer.Tag = DT.Rows(grpCounter)("ServerAddress").ToString
                            sServName = "IP: " & DT.Rows(grpCounter)("ServerAddress").ToString & vbCrLf & "Port: " & DT.Rows(grpCounter)("Port").ToString
                            treeServer.ToolTipText = sServName

                            grpCounter += 1
                            Application.DoEvents()
                        End While
                    Next
                    ' ItemHeight is 1.6 times the largest group font, rounded to a whole pixel: a
                    ' largest font of 11 gives 17.6, so 18. Without dynamic fonts, or with no
                    ' groups, it is twice the tree font size, which is 24 at 12 points.
                    If UseDynamicFonts AndAlso maxFontSize > 0 Then
                        .ItemHeight = maxFontSize * 1.6
                    Else
                        .ItemHeight = .Font.Size * 2
                    End If
                End If

                With gLoading
                    .Visible = False
                    .Active = False
                End With

                ' Added after the groups, so "Opened Servers" follows them at the root.
                MarkOpenedServers()

                Me.Cursor = Cursors.Default
                Application.DoEvents()

                ' Show hidden items
                pSearchPanel.Visible = True

                ' Initialize Components
                With DlIntellisenseBox1
                    ' Refills the intellisense box from the names gathered above, servers first
                    ' and then groups.
                    .Clear()
                    .PopulateValuesBySimpleList(ComboListItemeArray)
                End With

                .Refresh()
                If AutoExpandAll Then .ExpandAll()
                .ResumeLayout()
                .Visible = True
            End With

            ' Instant grouping starts only after the tree is built, because
            ' applyInstantGroupsToTree needs the server nodes to clone.
            If EnableInstantGroups Then
                _handleInstantGroups()
            End If
        Catch ex1 As Exception
            ReportError(ex1, "Repository.FillTree", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try

        ' The group submenu is rebuilt even when the build above threw, but not when the
        ' connection check exited early.
        fillGroupsSubMenu()
        WriteDebug("FillTree Completed", "", DLLogger.LogSeverity_Enum.LogSeverity_Verbose)
    End Sub
    ''' <summary>
    ''' Applies the previous status and version results at once, so the fresh tree gets an instant
    ''' grouping branch immediately. When either worker is still busy, nothing happens here, and
    ''' their completion handlers apply the results they finish with.
    ''' </summary>
    Private Sub _handleInstantGroups()
        Try
            If BackgroundWorker1_OnlineStatus.IsBusy = False And BackgroundWorker2_VersionStatus.IsBusy = False Then
                ' Not busy by previous thread, run the two threads now
                applyInstantGroupsToTree()
                ' The workers start on every fill, so the grouping is rebuilt from fresh results
                ' once both have finished.
                Background1Complete = False
                Background2Complete = False
                If EnableInstantGroups Then
                    ' A small spinner shows while the workers run;
                    ' ShowInstantGroupsWhenBackgroundIsDone hides it.
                    With LoadingCircle2
                        .InnerCircleRadius = 5
                        .OuterCircleRadius = 7
                        .SpokeThickness = 2
                        .RotationSpeed = 60
                        .BackColor = Control.DefaultBackColor
                        .Visible = True
                    End With
                    BackgroundWorker1_OnlineStatus.RunWorkerAsync()
                    BackgroundWorker2_VersionStatus.RunWorkerAsync()
                End If
            Else
                WriteDebug("Instant Groups worker is currently busy on previous request", "handleInstantGroups", DLLogger.LogSeverity_Enum.LogSeverity_Warning)
            End If
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Looks the server up by name alone, passing an unset Guid and Nothing for the other keys.
    ''' </summary>
    Public Function selectedServerDetails(serverName As String) As GalteZa.Interfaces.DLGlobalInterfaces.IRepositoryServer
        Dim emptyGUID As Guid

        Return _RepositoryItems.serverLoad(emptyGUID, Nothing, serverName)
    End Function

#End Region

#Region "Constructor / Destructor"
    ''' <summary>
    ''' The collection is created after InitializeComponent. Because the field is WithEvents, the
    ''' Handles clauses attach to this instance.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        _RepositoryItems = New GalteZa.DLRepositoryCollection()
        ' Add any initialization after the InitializeComponent() call.

    End Sub
#End Region

    ''' <summary>
    ''' Resets and shows the progress bar, then lets the collection deploy over ConnLib on this
    ''' thread, whose SQLExecutionProgress events move the bar; finally it hides the panel.
    ''' </summary>
    Public Function DeployRepositoryDatabase(ConnLib As SqlLib) As Boolean

        pbProgress.Value = 0
        pProgressbarPanel.Visible = True

        _RepositoryItems.DeployRepositoryDatabase(ConnLib)

        pProgressbarPanel.Visible = False

    End Function

    ''' <summary>
    ''' Draws numbers into icons and computes highlight colours; the Disposed handler releases it.
    ''' </summary>
    Private FX As New DLEffects
    Private Enum AnimationStyleEnum
        None
        InFocus
        OutFocus
    End Enum
    Private AnimationStyle As AnimationStyleEnum = AnimationStyleEnum.None

#Region "InstantGroups"
    ''' <summary>
    ''' Rebuilds the "Instant Grouping" root from the latest worker tables, returning early until
    ''' both tables exist and the tree has nodes. The old root is removed by key first, so repeated
    ''' calls leave only one. Server nodes are found by Tag, which FillTree set to the address, and
    ''' cloned under a status group and a version group.
    ''' </summary>
    Private Sub applyInstantGroupsToTree()
        Try
            If DT_ServersByVersion Is Nothing Then Return
            If DT_ServersByStatus Is Nothing Then Return
            If TreeView1.Nodes.Count = 0 Then Return

            Dim ternT As TreeNode
            Dim searchResults As List(Of TreeNode)
            TreeView1.Nodes.RemoveByKey("Instant Grouping")
            Dim trnGrouping As TreeNode = TreeView1.Nodes.Add("Instant Grouping", "Instant Grouping")
            Dim tnSt As TreeNode = trnGrouping.Nodes.Add("By Status")
            Dim tnSv As TreeNode = trnGrouping.Nodes.Add("By Version/Edition")
            Dim newClone As TreeNode = Nothing

            trnGrouping.StateImageKey = "Group_Auto"
            trnGrouping.SelectedImageKey = "Group_Auto"
            trnGrouping.ImageKey = "Group_Auto"

            tnSv.ImageKey = "Group"
            tnSv.SelectedImageKey = "Group"
            tnSt.ImageKey = "Group"
            tnSt.SelectedImageKey = "Group"

            ' Group by STATUS
            If DT_ServersByStatus IsNot Nothing Then
                If DT_ServersByStatus.Rows.Count > 0 Then

                    Dim treeNodeNameArray As New List(Of TreeNode)(),
                        tt2 As TreeNode,
                        newStatusNodeName As String = "",
                        groupExistsAlready As Boolean = False

                    Dim treeNodeCurr As TreeNode = Nothing
                    Dim trnOnline As TreeNode = Nothing
                    Dim trnOffline As TreeNode = Nothing
                    Dim trnLoginFailed As TreeNode = Nothing

                    For Each drServerEntry In DT_ServersByStatus.Rows
                        ' Column 2 decides the status. Text equal to "Online", ignoring case under
                        ' Option Compare Text, gives Online. Text containing "Login", matched
                        ' case-sensitively, gives Login Failed. Anything else gives Offline.
                        If drServerEntry(2) = "Online" Then
                            newStatusNodeName = "Online"
                        ElseIf drServerEntry(2).ToString.Contains("Login") Then
                            newStatusNodeName = "Login Failed"
                        Else
                            newStatusNodeName = "Offline"
                        End If

                        ' Check if node is added already. Keep a record of this incase of a true (faster).
                        groupExistsAlready = treeNodeNameArray.Exists(Function(value) value.Text = newStatusNodeName)
                        ' The Exists check compares text with =, so it ignores case. An existing
                        ' node is then fetched from tnSt by key, and that lookup also ignores
                        ' case.
                        If groupExistsAlready = False Then
                            ' Add new node
                            treeNodeCurr = tnSt.Nodes.Add(newStatusNodeName, newStatusNodeName)
                            If newStatusNodeName = "Online" Then
                                treeNodeCurr.ImageKey = "Group_Green"
                                treeNodeCurr.SelectedImageKey = "Group_Green"
                                trnOnline = treeNodeCurr

                            ElseIf newStatusNodeName = "Offline" Then
                                treeNodeCurr.ImageKey = "Group_Red"
                                treeNodeCurr.SelectedImageKey = "Group_Red"
                                trnOffline = treeNodeCurr
                            Else
                                treeNodeCurr.ImageKey = "Group_Yellow"
                                treeNodeCurr.SelectedImageKey = "Group_Yellow"
                                trnLoginFailed = treeNodeCurr
                            End If

                            treeNodeNameArray.Add(treeNodeCurr)
                        Else
                            treeNodeCurr = tnSt.Nodes.Item(newStatusNodeName)
                        End If

                        newClone = New TreeNode()
                        ' Clone until Filenames and Find and Highlight name are updated to "Tag" instead of the Node.Name
                        searchResults = TreeView1.getNodesByTag(drServerEntry(0))
                        ' Update original name with Online Group name if online:
                        For Each ternT In searchResults
                            ' Every node returned for this address gets the "Server_Online" image
                            ' when the server is online, but only the first match is cloned into
                            ' the status group.
                            If newStatusNodeName = "Online" Then
                                ternT.ImageKey = "Server_Online"
                            End If
                        Next
                        newClone = searchResults(0).Clone
                        treeNodeCurr.Nodes.Add(newClone) ' Clone the node to list
                    Next

                    ' Counts are embedded after the loop, once each status node has all its
                    ' children; 4 online servers give the key "Group_Green4".
                    If trnOnline IsNot Nothing Then
                        embedNumberInTreenode(trnOnline, "Group_Green", ImageList1)
                    End If
                    If trnOffline IsNot Nothing Then
                        embedNumberInTreenode(trnOffline, "Group_Red", ImageList1)
                    End If
                    If trnLoginFailed IsNot Nothing Then
                        embedNumberInTreenode(trnLoginFailed, "Group_Yellow", ImageList1)
                    End If

                End If
            End If


            ' Group by VERSION
            If DT_ServersByVersion IsNot Nothing Then
                If DT_ServersByVersion.Rows.Count > 0 Then
                    Dim treeNodeNameArray2 As New List(Of TreeNode)()
                    Dim InstantGroupName As String = ""
                    Dim groupExistsAlready As Boolean = False
                    Dim treeNodeCurr As TreeNode
                    Dim drServerEntry As DataRow

                    For Each drServerEntry In DT_ServersByVersion.Rows
                        ' Version groups use column 2 as their text, or "Unknown" when it is
                        ' blank. Names that differ only in case share one node, because both the
                        ' Exists check and the key lookup ignore case.
                        InstantGroupName = drServerEntry(2).ToString
                        If InstantGroupName = "" Then InstantGroupName = "Unknown"
                        ' Check if node is added already. Keep a record of this incase of a true (faster).
                        groupExistsAlready = treeNodeNameArray2.Exists(Function(value) value.Text = InstantGroupName)
                        If groupExistsAlready = False Then
                            ' Add new node
                            treeNodeCurr = tnSv.Nodes.Add(InstantGroupName, InstantGroupName)
                            treeNodeNameArray2.Add(treeNodeCurr)
                            treeNodeCurr.ImageKey = "Group"
                            treeNodeCurr.SelectedImageKey = "Group"
                        Else
                            treeNodeCurr = tnSv.Nodes.Item(InstantGroupName)
                        End If

                        newClone = New TreeNode()
                        ' Clone until Filenames and Find and Highlight name are updated to "Tag" instead of the Node.Name
                        newClone = TreeView1.getNodeByTag(drServerEntry(0)).Clone

                        treeNodeCurr.Nodes.Add(newClone) ' Clone the node to list
                    Next
                End If
            End If
        Catch ex As Exception
            ReportError(ex, "applyInstantGroupsToTree")
        End Try
    End Sub
    ''' <summary>
    ''' Names the icon by the base key plus the node's direct child count and reuses that icon if
    ''' the list already has it. Otherwise it draws the count into the base image and stores it
    ''' under that name.
    ''' </summary>
    Private Function embedNumberInTreenode(tn As TreeNode, imageListKey As String, theImageList As ImageList) As Boolean
        Dim emptyTreeNode As Boolean = True, newimageName As String = ""

        newimageName = imageListKey & tn.GetNodeCount(False)

        If theImageList.Images.ContainsKey(newimageName) Then
            tn.ImageKey = newimageName
            tn.SelectedImageKey = newimageName
        Else
            Dim thisImage As Image
            thisImage = theImageList.Images(imageListKey)
            thisImage = embedNumberInIcon(tn.GetNodeCount(False), CType(thisImage, Bitmap))
            theImageList.Images.Add(newimageName, thisImage)
            tn.ImageKey = newimageName
            tn.SelectedImageKey = newimageName
        End If
        Return emptyTreeNode
    End Function
    ''' <summary>
    ''' Runs the status fetch on the worker thread and reports any errors there.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1_OnlineStatus.DoWork
        Try
            getAllServerStatuses()
        Catch ex As Exception
            ReportError(ex, "BackgroundWorker1_OnlineStatus", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' RunWorkerCompleted is raised on the UI thread that started the worker, so the tree is
    ''' changed there. The first worker to finish finds the other flag False and returns; the second
    ''' applies both results and hides the spinner.
    ''' </summary>
    Private Sub ShowInstantGroupsWhenBackgroundIsDone()
        If Me.Background1Complete = True And Me.Background2Complete = True Then

            applyInstantGroupsToTree()
            LoadingCircle2.Visible = False
        End If
    End Sub
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1_OnlineStatus.RunWorkerCompleted
        Background1Complete = True
        MyLogger.WriteToLog("BackgroundWorker1_RunWorkerCompleted", DLLogger.LogSeverity_Enum.LogSeverity_Information, "")
        ShowInstantGroupsWhenBackgroundIsDone()
    End Sub
    Private Sub BackgroundWorker2_VersionStatus_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker2_VersionStatus.DoWork
        Try
            getAllServerVersions()
        Catch ex As Exception
            ReportError(ex, "BackgroundWorker2_VersionStatus_DoWork", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub
    Private Sub BackgroundWorker2_VersionStatus_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker2_VersionStatus.RunWorkerCompleted
        Background2Complete = True
        MyLogger.WriteToLog("BackgroundWorker2_RunWorkerCompleted", DLLogger.LogSeverity_Enum.LogSeverity_Information, "")
        ShowInstantGroupsWhenBackgroundIsDone()
    End Sub
#End Region

    ''' <summary>
    ''' Opens the server info form for the selected server, with a SqlLib built from its stored row;
    ''' SQL Server connections are pointed at master. The cursor returns to the default even when a
    ''' step throws.
    ''' </summary>
    Private Sub ServerInfoToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ServerInfoToolStripMenuItem.Click
        Dim rowSrvSettings As DataRow
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim frm As New frmRepositoryServerInfo

            frm.UcServerInfo1.logicalServerName = selectedServer

            Dim serverLib As New SqlLib(MyLogger)
            rowSrvSettings = RepositoryItems.serverLoadDr(Nothing, Nothing, selectedServer)
            serverLib.Settings = RepositoryItems.serverDataRowToSqlLibSettings(rowSrvSettings)
            If serverLib.Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_SQLServer Then
                serverLib.Settings.Database = "master"
            End If

            frm.UcServerInfo1.sqlControl = serverLib
            frm.Show()

        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try

        Me.Cursor = Cursors.Default

    End Sub
End Class
End Namespace
