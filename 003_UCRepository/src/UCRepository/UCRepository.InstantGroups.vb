Option Compare Text

Imports System.Data.SqlClient
Imports System.Threading
Imports UCRepository.GalteZa.Interfaces.DLGlobalInterfaces
Imports UCRepository.GalteZa.UserControls
Imports UCRepository.GalteZa.Interfaces


Namespace UCRepository
Partial Public Class UCRepository
    Inherits System.Windows.Forms.UserControl

    Public Delegate Sub RepositoryItemSelectedEventHandler(ItemType As GalteZa.DLRepositoryCollection.RepositoryType_Enum, ServerDetails As IRepositoryServer, GroupDetails As IRepositoryGroup)
    Private Delegate Sub _FindAndMarkDelegate(NodeName As String, NodeImageKey As String)

    Public Enum GroupNumberDisplayEnum
        None = 0
        DisplayTextNumber = 1
        DisplayIconNumber = 2
    End Enum

    Private Enum AnimationStyleEnum
        None = 0
        InFocus = 1
        OutFocus = 2
    End Enum

    '******************************************************************************
    '* Name   : applyInstantGroupsToTree
    '******************************************************************************
    '*                       
    '* Purpose: Based on the data gathered from the 'Online Statuses' and 
    '*          'Server versions', apply theese groupings to the treeview. 
    '*          
    '******************************************************************************
    Private Sub applyInstantGroupsToTree()

        ' Any exception goes to ReportError. Nodes added before the failure stay in the tree.
        Try
            'What we are doing in this procedure is as follows:
            '1. Add the 'Instant Grouping Root Node'
            '2. If we have DataTable references, add two child main categories; one for 'By Status', one for 'By Version'
            '3. Add users servers to these main catgories.

            Dim tn_NewGroup As TreeNode
            Dim tn_NewSubGroup As TreeNode
            Dim tn_VersionGroup As TreeNode
            Dim tn_StatusGroup As TreeNode

            ' Both tables must be set. If either is Nothing, no instant grouping is added at all,
            ' even when the other one has rows.
            If DT_ServersByVersion IsNot Nothing And DT_ServersByStatus IsNot Nothing Then
                ' The groups hold clones of server nodes already in the tree, so an empty tree
                ' gets no instant groups.
                If TreeView1.Nodes.Count > 0 Then

                    'Step 1: Add the primary instant grouping node
                    tn_NewGroup = TreeView1.Nodes.Add("Instant Grouping")
                    tn_NewGroup.StateImageKey = "Group_Auto"
                    tn_NewGroup.SelectedImageKey = "Group_Auto"
                    tn_NewGroup.ImageKey = "Group_Auto"

                    'Step 2: Add the two sub-groups for Status/Online and Version/Edition
                    tn_VersionGroup = tn_NewGroup.Nodes.Add("By Version/Edition")
                    tn_StatusGroup = tn_NewGroup.Nodes.Add("By Status")

                    'Set some defaults
                    tn_NewSubGroup = Nothing
                    tn_VersionGroup.ImageKey = "Group"
                    tn_VersionGroup.SelectedImageKey = "Group"

                    tn_StatusGroup.ImageKey = "Group"
                    tn_StatusGroup.SelectedImageKey = "Group"

                    'OK, at this point we should have three tree nodes added to the tree, representing our instant grouping root node...
                    'Now we want to add all possible status/version/editions as sub categories...

                    'Adding Online/Offline status codes
                    If DT_ServersByStatus IsNot Nothing Then
                        If DT_ServersByStatus.Rows.Count > 0 Then
                            Dim activeStatus As New SubStatusType

                            'Get all possible status levels (online/offline) and add if they don't exist...
                            Dim dlColServersNode As Generic.List(Of TreeNode)
                            dlColServersNode = New Generic.List(Of TreeNode)() 'Setup new list

                            activeStatus.Status = ""
                            Dim statusFound As Boolean = False

                            Dim offlineNode As TreeNode = Nothing
                            Dim onlineNode As TreeNode = Nothing
                            Dim failedNode As TreeNode = Nothing

                            For Each dr As Object In DT_ServersByStatus.Rows
                                ' Option Compare Text makes this equality case-insensitive, but
                                ' String.Contains below is case-sensitive. Any text that is
                                ' neither "Online" nor contains "Login" counts as Offline.
                                If dr(2) = "Online" Then
                                    activeStatus.Status = "Online"
                                Else
                                    If dr(2).ToString.Contains("Login") Then
                                        activeStatus.Status = "Login Failed"
                                    Else
                                        activeStatus.Status = "Offline"
                                    End If
                                End If

                                ' The list holds only the status nodes created in this loop, so
                                ' each status gets exactly one group node.
                                statusFound = dlColServersNode.Exists(AddressOf activeStatus.FindTagByStatus)

                                If statusFound = False Then 'Status group doesn't exist, so go ahead and add it...
                                    ' The status is used as both key and text, so the indexer
                                    ' lookup further down finds this node again by key.
                                    tn_NewSubGroup = tn_StatusGroup.Nodes.Add(activeStatus.Status, activeStatus.Status)
                                    If activeStatus.Status = "Online" Then
                                        tn_NewSubGroup.ImageKey = "Group_Green"
                                        tn_NewSubGroup.SelectedImageKey = "Group_Green"
                                        onlineNode = tn_NewSubGroup
                                    Else
                                        If activeStatus.Status = "Offline" Then
                                            tn_NewSubGroup.ImageKey = "Group_Red"
                                            tn_NewSubGroup.SelectedImageKey = "Group_Red"
                                            offlineNode = tn_NewSubGroup
                                        Else
                                            ' The only status left here is "Login Failed".
                                            tn_NewSubGroup.ImageKey = "Group_Yellow"
                                            tn_NewSubGroup.SelectedImageKey = "Group_Yellow"
                                            failedNode = tn_NewSubGroup
                                        End If
                                    End If
                                    dlColServersNode.Add(tn_NewSubGroup) 'add to our NEW list
                                Else
                                    tn_NewSubGroup = tn_StatusGroup.Nodes(activeStatus.Status)
                                End If

                                Dim nodeMaster As New TreeNode()
                                ' Only online servers have their icon changed. All other server
                                ' nodes keep whatever icon they already had.
                                For Each nodeFoundAtLogicalLocation As TreeNode In TreeView1.getNodesByTag(dr(0))
                                    If activeStatus.Status = "Online" Then
                                        nodeFoundAtLogicalLocation.ImageKey = "Server_Online"
                                    End If
                                Next

                                ' The clone is taken after the icon change, so the grouped copy
                                ' also shows Server_Online. Cloning leaves the original node in
                                ' its own place.
                                nodeMaster = TreeView1.getNodesByTag(dr(0))(0).Clone

                                tn_NewSubGroup.Nodes.Add(nodeMaster)
                            Next

                            ' Counts are embedded after the loop so each icon shows the final
                            ' number of servers in its group.
                            If onlineNode IsNot Nothing Then
                                embedNumberInTreenode(onlineNode, "Group_Green", Me.ImageList1)
                            End If
                            If offlineNode IsNot Nothing Then
                                embedNumberInTreenode(offlineNode, "Group_Red", Me.ImageList1)
                            End If

                            If failedNode IsNot Nothing Then
                                embedNumberInTreenode(failedNode, "Group_Yellow", Me.ImageList1)
                            End If
                        End If

                    End If

                    'Step 3: Get all the server version grouping
                    If DT_ServersByVersion IsNot Nothing Then
                        If DT_ServersByVersion.Rows.Count > 0 Then
                            Dim activeVersion As New SubVersionEditionType
                            'Get all possible version/editions and add if they don't exist...
                            Dim dlColVersionsNode As Generic.List(Of TreeNode)
                            dlColVersionsNode = New Generic.List(Of TreeNode)() 'Setup new list

                            'Add children...
                            activeVersion.VersionEdition = ""
                            Dim versionFound As Boolean = False

                            DT_ServersByVersion.DefaultView.Sort = "VersionString ASC"
                            ' The field now holds a sorted copy, so version groups are created in
                            ' ascending VersionString order.
                            DT_ServersByVersion = DT_ServersByVersion.DefaultView.ToTable

                            Dim tn_VersionNodesCollection As New Generic.List(Of TreeNode)

                            For Each dr As Object In DT_ServersByVersion.Rows
                                'get the version number/edition
                                activeVersion.VersionEdition = dr(2).ToString
                                'If our version edition number is blank for some reason, label it unknown:
                                If activeVersion.VersionEdition = "" Then
                                    activeVersion.VersionEdition = "Unknown"
                                End If

                                versionFound = dlColVersionsNode.Exists(AddressOf activeVersion.FindTagByVerionEdition)

                                If versionFound = False Then 'Version group doesn't exist, so go ahead and add it...
                                    tn_NewSubGroup = tn_VersionGroup.Nodes.Add(activeVersion.VersionEdition, activeVersion.VersionEdition)
                                    dlColVersionsNode.Add(tn_NewSubGroup) 'add to our NEW list
                                    tn_NewSubGroup.ImageKey = "Group"
                                    tn_NewSubGroup.SelectedImageKey = "Group"
                                    ' Only newly created groups are tracked, so each version group
                                    ' gets its count embedded once.
                                    tn_VersionNodesCollection.Add(tn_NewSubGroup)

                                Else
                                    tn_NewSubGroup = tn_VersionGroup.Nodes(activeVersion.VersionEdition)
                                End If

                                'Add nodes
                                Dim nodeMaster As New TreeNode()

                                ' This is a clone, so the server also stays at its normal place in
                                ' the tree.
                                nodeMaster = TreeView1.getNodeByTag(dr(0)).Clone
                                tn_NewSubGroup.Nodes.Add(nodeMaster)

                            Next

                            For Each tn_VersionGroupNode In tn_VersionNodesCollection
                                embedNumberInTreenode(tn_VersionGroupNode, "Group", Me.ImageList1)
                            Next

                        End If
                    End If


                End If
            End If

        Catch ex As Exception
            ReportError(ex, "applyInstantGroupsToTree")
        End Try


    End Sub

    '******************************************************************************
    '* Name  : embedNumberInTreenode
    '******************************************************************************
    '*                       
    '* Purpose  : Apply an aggregate (subtotal) to a treenode in a tree. 
    '*          More specifically, it will apply an icon to the treenode if not 
    '*          already existing with the number that is passed in embedded into 
    '*          the icon. 'Not already existing' means that it will try 
    '*          and not create a new icon with the same number, it will only 
    '*          create if the number doesn't already have an icon created.
    '*          This will speed up group summary on instant groups.
    '******************************************************************************
    Private Function embedNumberInTreenode(tn As TreeNode, imageListKey As String, theImageList As ImageList) As Boolean
        ' This is never set to False, so the function always returns True.
        Dim returnIt As Boolean = True
        Dim imageKeyName As String = ""

        'What we want to do here is try and find an icon if one is available with the number as part of the name
        'So we can try gettting something like "GROUP12", where Group is the icon name and 12 is the number of servers in this group.
        imageKeyName = imageListKey & tn.GetNodeCount(False)

        'If not already exists, create a new image based on the aggregate value...
        If theImageList.Images.ContainsKey(imageKeyName) = False Then
            Dim groupIcon As System.Drawing.Image
            ' The base icon must already exist in the image list under imageListKey.
            groupIcon = theImageList.Images(imageListKey)

            groupIcon = embedNumberInIcon(tn.GetNodeCount(False), groupIcon, Nothing, Nothing)

            theImageList.Images.Add(imageKeyName, groupIcon)
        End If

        ' Both keys are set so that selecting the group does not switch back to an icon without
        ' the number.
        tn.ImageKey = imageKeyName
        tn.SelectedImageKey = imageKeyName

        Return returnIt
    End Function

    '******************************************************************************
    '* Name   : BackgroundWorker1_DoWork
    '******************************************************************************
    '*                       
    '* Purpose: This will start the background tasks to gather versioning and online
    '*          status for servers in the repository. Each background task 
    '*          should be created as function and return a datatable, and then 
    '*          setup the backgroundworker as events.
    '*          As each background tasks completes its background work, when it 
    '*          completes, it should signal an event or set a flag.
    '* 
    '*          When all flags are true, the UI should refresh to show the groupings.
    '******************************************************************************
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1_OnlineStatus.DoWork
        Try
            ' Exceptions are reported and swallowed here, so RunWorkerCompleted still fires and
            ' the completion flag is still set. Grouping then runs with whatever
            ' DT_ServersByStatus holds.
            getAllServerStatuses()
        Catch ex As Exception
            ReportError(ex, "BackgroundWorker1_OnlineStatus", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try

    End Sub

    '******************************************************************************
    '* Name   : ShowInstantGroupsWhenBackgroundIsDone
    '******************************************************************************
    '*                       
    '* Purpose: To check to see whether all the background tasks that gather list of serves 
    '*          have completed.
    '*          
    '******************************************************************************
    Private Sub ShowInstantGroupsWhenBackgroundIsDone()
        ' Whichever worker finishes second builds the groups. When both workers were started from
        ' the UI thread, both completion handlers run on it, so the two flags are never set at the
        ' same time.
        If Background1Complete And Background2Complete Then
            applyInstantGroupsToTree()
            LoadingCircle2.Visible = False
        End If
    End Sub

    '******************************************************************************
    '* Name   : BackgroundWorker1_OnlineStatus_ProgressChanged
    '******************************************************************************
    '*                       
    '* Purpose: What to do when the background thread wants to report progress? 
    '******************************************************************************
    Private Sub BackgroundWorker1_OnlineStatus_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1_OnlineStatus.ProgressChanged

    End Sub

    '******************************************************************************
    '* Name  : BackgroundWorker1_RunWorkerCompleted
    '******************************************************************************
    '*                       
    '* Purpose: This event will fire when the background worker has FULLY completed 
    '*          its task to gather online/offline status of servers and therefore 
    '*          we know that we can safely regroupt by online/offline without 
    '*          having a partial number count of servers.
    '*          
    '******************************************************************************
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1_OnlineStatus.RunWorkerCompleted
        ' The flag is set before the check so this completion counts toward the pair.
        Background1Complete = True
        MyLogger.WriteToLog("BackgroundWorker1_RunWorkerCompleted", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Information, "")
        ShowInstantGroupsWhenBackgroundIsDone()
    End Sub

    '******************************************************************************
    '* Name   : BackgroundWorker2_VersionStatus_DoWork
    '******************************************************************************
    Private Sub BackgroundWorker2_VersionStatus_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker2_VersionStatus.DoWork
        Try
            getAllServerVersions()
        Catch ex As Exception
            ReportError(ex, "BackgroundWorker2_VersionStatus_DoWork", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub

    '******************************************************************************
    '* Name   : BackgroundWorker2_VersionStatus_ProgressChanged
    '******************************************************************************
    Private Sub BackgroundWorker2_VersionStatus_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker2_VersionStatus.ProgressChanged

    End Sub

    '******************************************************************************
    '* Name  : BackgroundWorker2_VersionStatus_RunWorkerCompleted
    '******************************************************************************
    Private Sub BackgroundWorker2_VersionStatus_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker2_VersionStatus.RunWorkerCompleted
        ' The flag is set before the check so this completion counts toward the pair.
        Background2Complete = True
        MyLogger.WriteToLog("BackgroundWorker2_RunWorkerCompleted", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Information, "")
        ShowInstantGroupsWhenBackgroundIsDone()
    End Sub

    '******************************************************************************
    '* Name   : ServerInfoToolStripMenuItem_Click
    '******************************************************************************
    '*                       
    '* Purpose: Will open the server info screen and show various information about 
    '*          selected server.
    '******************************************************************************
    Private Sub ServerInfoToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ServerInfoToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            'Find selected server
            Dim frmServerInfo As New frmRepositoryServerInfo
            frmServerInfo.UcServerInfo1.logicalServerName = Me.selectedServer
            Dim sqlLib As New GalteZa.SqlLib(MyLogger)
            Dim dr As DataRow = Me.RepositoryItems.serverLoadDr(Nothing, Nothing, Me.selectedServer)
            sqlLib.Settings = RepositoryItems.serverDataRowToSqlLibSettings(dr)

            If sqlLib.Settings.Server_Type = GalteZa.SQLLibConnectionSettings.Server_Type_Enum.Server_Type_SQLServer Then
                ' master exists on every SQL Server instance. Other server types keep their
                ' configured database.
                sqlLib.Settings.Database = "master"
            End If

            frmServerInfo.ShowServerInfo(sqlLib, sqlLib.Settings.Server_Address)

        Catch ex As Exception
            ReportError(ex, "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
        ' This sits outside the Try, so the cursor is restored even after an error has been
        ' reported.
        Me.Cursor = Cursors.Default
    End Sub

    '******************************************************************************
    '* Name   : RDPToSelectedServer
    '******************************************************************************
    '*                       
    '* Purpose: Will initiate a remote desktop connection.
    '******************************************************************************
    Private Sub RDPToSelectedServer()
        Dim ipAddress As String
        Dim ShellString As String
        Try

            ipAddress = selectedServerDetails(Me.selectedServer).serverAddress
            If ipAddress.Contains("\") Then
                ' Everything from the first backslash onward is dropped, because mstsc needs the
                ' host and not the instance. For example, "SQL01\INST2" becomes "SQL01".
                ipAddress = ipAddress.Remove(ipAddress.IndexOf("\"))
            End If
            ShellString = "mstsc " & "/v:" & ipAddress
            ' Shell's default style is MinimizedFocus, unlike the NormalFocus passed for SSMS and
            ' Profiler.
            Shell(ShellString)

        Catch ex As Exception
            ReportError(ex, "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub

    '******************************************************************************
    '* Name   : SsmsToSelectedServer
    '******************************************************************************
    '*                       
    '* Purpose: Will initiate a Sql Server Management Studio (SSMS) connection.
    '******************************************************************************
    Private Sub SsmsToSelectedServer()
        Dim ShellString As String


        Try
            Dim tempSql As GalteZa.SqlLib
            tempSql = Me.getSelectedServerAsSqlLib()

            If tempSql IsNot Nothing Then

                ShellString = Join(tempSql.getSSMSLaunchString, " ")
                If ShellString <> "" Then
                    ' Wait is False, so the UI thread does not block while the tool runs. An empty
                    ' launch string starts nothing.
                    Shell(ShellString, AppWinStyle.NormalFocus, False)
                End If
            End If

        Catch ex As Exception
            ReportError(ex, "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub

    '******************************************************************************
    '* Name   : ProfilerToSelectedServer
    '******************************************************************************
    '*                       
    '* Purpose: Will initiate a Sql Server Profiler connection.
    '******************************************************************************
    Private Sub ProfilerToSelectedServer()
        Dim ShellString As String

        Try
            Dim tempSql As GalteZa.SqlLib
            tempSql = Me.getSelectedServerAsSqlLib()

            If tempSql IsNot Nothing Then

                ShellString = tempSql.getProfilerLaunchString
                If ShellString <> "" Then
                    Shell(ShellString, AppWinStyle.NormalFocus, False)
                End If
            End If

        Catch ex As Exception
            ReportError(ex, "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub

    '******************************************************************************
    '* Name  : cMenu_Connect_RDP_Click
    '******************************************************************************
    Private Sub cMenu_Connect_RDP_Click(sender As System.Object, e As System.EventArgs) Handles cMenu_Connect_RDP.Click

        RDPToSelectedServer()


    End Sub

    '******************************************************************************
    '* Name   : cMenu_Connect_SSMS_Click
    '******************************************************************************
    Private Sub cMenu_Connect_SSMS_Click(sender As System.Object, e As System.EventArgs) Handles cMenu_Connect_SSMS.Click

        SsmsToSelectedServer()

    End Sub

    '******************************************************************************
    '* Name  : ProfilerToolStripMenuItem_Click
    '******************************************************************************
    Private Sub ProfilerToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ProfilerToolStripMenuItem.Click

        ProfilerToSelectedServer()

    End Sub

    '******************************************************************************
    '* Name   : TreeView1_NodeMouseClick
    '******************************************************************************
    Private Sub TreeView1_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick

    End Sub


    ''' <summary>
    ''' Exists takes a one-argument predicate, so the value to match travels in this instance's
    ''' field. Status must be set before each Exists call. The comparison is case-insensitive under
    ''' Option Compare Text.
    ''' </summary>
    Friend Class SubStatusType
        Public Status As String

        Public Function FindTagByStatus(ByVal value As System.Windows.Forms.TreeNode) As Boolean
            If value.Text = Status Then
                Return True
            Else
                Return False
            End If
        End Function

    End Class

    ''' <summary>
    ''' This works the same way as SubStatusType. VersionEdition must be set before each Exists
    ''' call, and matching on node Text is case-insensitive.
    ''' </summary>
    Friend Class SubVersionEditionType
        Public VersionEdition As String

        Public Function FindTagByVerionEdition(ByVal value As System.Windows.Forms.TreeNode) As Boolean
            If value.Text = VersionEdition Then
                Return True
            Else
                Return False
            End If
        End Function

    End Class


    Public Delegate Sub ClosedEventHandler()


End Class
End Namespace
