' Edits a set of database connection settings through a form control, lists reachable servers on
' the network and tests a connection. Each input handler writes straight into the shared
' prp_ConnectionSettings object and usually raises DataChanged, while ApplySettingsToUI pushes
' that object back into the controls. A background worker fills DT_Servers and then sets IsReady.
' For SQL Server it uses SMO enumeration; for the other engines it probes a TCP port on each
' browse-list machine, one thread per machine. FillList waits on that flag before it fills the
' list view. When a connection comes online, the server name is saved to a semicolon-separated
' recent list in the registry.
Imports UCRepository.GalteZa

Namespace UCRepository
Public Class DLSQLAuthDialog

#Region "Thread Safe"
    ''' <summary>
    ''' Delegate with the same signature as updateLabelTextThreadSafe, so the method can queue a
    ''' second call to itself through Control.Invoke.
    ''' </summary>
    Public Delegate Sub updateLabelTextThreadSafeDel(ByVal TheLabel As Label, ByVal labelText As String)
    ''' <summary>
    ''' Sets a label's text from any thread. Off the UI thread it calls itself again through Invoke,
    ''' which blocks until the UI thread has run that second call, and the second call takes the
    ''' Else branch.
    ''' </summary>
    Private Sub updateLabelTextThreadSafe(ByVal TheLabel As Label, ByVal labelText As String)
        ' We prevent a thread-race with this part of the code.
        If Me.InvokeRequired Then
            Me.Invoke(New updateLabelTextThreadSafeDel(AddressOf updateLabelTextThreadSafe), New Object() {TheLabel, labelText})
        Else
            TheLabel.Text = labelText
        End If
    End Sub
    Public Delegate Sub updateLabelForeColorThreadSafeDel(ByVal TheLabel As Label, ByVal ForeColor As Color)
    ''' <summary>
    ''' Same Invoke pattern as the text helper, applied to the label's ForeColor.
    ''' </summary>
    Private Sub updateLabelForeColorThreadSafe(ByVal TheLabel As Label, ByVal ForeColor As Color)
        ' We prevent a thread-race with this part of the code.
        If Me.InvokeRequired Then
            Me.Invoke(New updateLabelForeColorThreadSafeDel(AddressOf updateLabelForeColorThreadSafe), New Object() {TheLabel, ForeColor})
        Else
            TheLabel.ForeColor = ForeColor
        End If
    End Sub
#End Region

    ''' <summary>
    ''' The server-list worker sets this to True when its scan ends, and refreshServerList resets it
    ''' before a new scan. FillList spins on it, and SetServerType starts an automatic refresh only
    ''' once it is True.
    ''' </summary>
    Dim IsReady As Boolean = False
    ''' <summary>
    ''' Cached server table with the server name in its first column and a Version column.
    ''' GetServersInNetwork reuses it unless told to clear it, and FillList reads it.
    ''' </summary>
    Friend DT_Servers As DataTable
    Event ConnectionTestStatusChanged(ByVal ConnectionStatus As SqlLib.Connection_Status_Enum)
    Event DomainServerListAvailable(ByVal serverList As DataTable)
    Event serverNameChanged(ByVal serverName As String)
    Event DataChanged()
    ''' <summary>
    ''' The one settings object that every handler writes into. Load creates it only when no caller
    ''' has assigned one.
    ''' </summary>
    Dim prp_ConnectionSettings As SQLLibConnectionSettings
    Dim prp_ServerBrowserEnabled As Boolean = True
    Dim prp_DatabaseSelectionEnabled As Boolean
    Dim MyLogger As GalteZa.DLLogger
    Private _LastException As Exception
    Private _ConnectionStatus As SqlLib.Connection_Status_Enum
    Private _ShowTestConnection As Boolean
    Private _LastConnectionString As String

    ''' <summary>
    ''' Registry helper. Load sets its application name and path creation before the recent list is
    ''' read.
    ''' </summary>
    Dim reg As New GalteZa.DLRegistry
    Dim gen As New GalteZa.Common.DLCommonFunctions

    Public Enum DialogTypeEnum
        DialogType_SQLServer
        DialogType_MySQL
        DialogType_PostgreSQL
        DialogType_Oracle
        OpenDataType
    End Enum
    Private _DialogType As DialogTypeEnum = DialogTypeEnum.DialogType_SQLServer
    Private _ShowServerType As Boolean = True

    ''' <summary>
    ''' Connection used by ConnectionValidate. It is declared WithEvents so its status changes drive
    ''' the timeout countdown and the recent-server list.
    ''' </summary>
    Private WithEvents _SqllibConnection As New SqlLib

    ''' <summary>
    ''' Browse-list machines shared by GetServerListByPort and its probe threads. Only entries whose
    ''' Status is 0 get probed; a thread sets -1 when it claims one, 1 when the machine answered and
    ''' 2 when it did not.
    ''' </summary>
    Private Machines() As MasterBrowseList.MACHINE
    ''' <summary>
    ''' Guards only the check-and-claim of a Machines entry, so no two probe threads probe the same
    ''' machine.
    ''' </summary>
    Private ReadOnly _MachinesLock As New Object

    ''' <summary>
    ''' Per-engine default database names. getDefaultDatabase treats any of these four as a value
    ''' the user did not choose, and _FillDatabasesList connects to them to list databases.
    ''' </summary>
    Dim defaultDatabaseSQLServer As String = "master"
    Dim defaultDatabaseMySQL As String = "mysql"
    Dim defaultDatabasePostgreSQL As String = "postgres"
    Dim defaultDatabaseOracle As String = "system"
    Private _defaultDatabase



    Public Property defaultDatabase
        Get
            Return _defaultDatabase
        End Get
        Set(value)
            _defaultDatabase = value
        End Set
    End Property

    Public ReadOnly Property DomainServerList() As DataTable
        Get
            Return DT_Servers
        End Get
    End Property

    Public ReadOnly Property SqllibConnection() As GalteZa.SqlLib
        Get
            Return _SqllibConnection
        End Get
    End Property

    ''' <summary>
    ''' Assigning Nothing is ignored, so the label keeps its current text.
    ''' </summary>
    Public Property DatabaseLabelValue() As String
        Get
            Return Me.lblDatabase.Text
        End Get
        Set(value As String)
            If Not value Is Nothing Then
                Me.lblDatabase.Text = value
            End If
        End Set
    End Property

    Public Property WorkingCirclePosition() As Point
        Get
            Return Me.gWorking.Location
        End Get
        Set(value As Point)
            Me.gWorking.Location = value
        End Set
    End Property

    Public Property showTestConnectionResultLabel As Boolean = False

    ''' <summary>
    ''' Enables or disables the server-type combo; the combo stays visible either way.
    ''' </summary>
    Public Property ShowServerType() As Boolean
        Get
            Return _ShowServerType
        End Get
        Set(value As Boolean)
            Me.cboServerType.Enabled = value
            _ShowServerType = value
        End Set
    End Property

#Region "Private"

    ''' <summary>
    ''' Keeps the settings object in step with every keystroke.
    ''' </summary>
    Private Sub txtUsername_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUsername.TextChanged
        prp_ConnectionSettings.Username = txtUsername.Text
        RaiseEvent DataChanged()
    End Sub

    ''' <summary>
    ''' Maps the server-type combo text to Server_Type and applies the matching authentication
    ''' rules. SQL Server and MySQL need the exact item text, while PostgreSQL and Oracle only need
    ''' the text to contain the name. Text that matches none of them leaves the type unchanged.
    ''' </summary>
    Private Sub SetServerType()
        Try
            If Me.cboServerType.SelectedItem = "SQL Server" Then
                prp_ConnectionSettings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_SQLServer
                Call _SetInterfaceByType(DialogTypeEnum.DialogType_SQLServer)
            ElseIf Me.cboServerType.SelectedItem = "MySQL" Then
                prp_ConnectionSettings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_MySQL
                Call _SetInterfaceByType(DialogTypeEnum.DialogType_MySQL)
            ElseIf Me.cboServerType.SelectedItem.ToString.Contains("PostgreSQL") Then
                prp_ConnectionSettings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_PostgreSQL
                Call _SetInterfaceByType(DialogTypeEnum.DialogType_PostgreSQL)
            ElseIf Me.cboServerType.SelectedItem.ToString.Contains("Oracle") Then
                prp_ConnectionSettings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_Oracle
                Call _SetInterfaceByType(DialogTypeEnum.DialogType_Oracle)
            End If

            ' Swaps the database only if it holds one of the four defaults. Moving from SQL Server
            ' to MySQL turns master into mysql, while a typed name such as sales stays.
            Me.cboDatabase.Text = getDefaultDatabase(cboDatabase.Text)

            ' Rescans quietly for the new engine, but only after the first scan has finished and
            ' while no scan is running, so combo changes during startup do not stack scans.
            If IsReady = True And Thread_ServerList.IsBusy = False Then
                Call refreshServerList(False)
            End If
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Choosing Windows authentication disables the credential boxes but leaves their text and the
    ''' stored username and password as they are.
    ''' </summary>
    Private Sub SetAuthSelection()
        If cboAuthentication.Text = "Windows Authentication" Then
            prp_ConnectionSettings.Authentication_Type = SQLLibConnectionSettings.Authentication_Type_Enum.Authentication_Type_Windows
            txtUsername.Enabled = False
            txtPassword.Enabled = False
        Else
            prp_ConnectionSettings.Authentication_Type = SQLLibConnectionSettings.Authentication_Type_Enum.Authentication_Type_SQL
            txtUsername.Enabled = True
            txtPassword.Enabled = True
        End If
    End Sub

    Private Sub cboAuthentication_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAuthentication.SelectedIndexChanged
        SetAuthSelection()
        RaiseEvent DataChanged()
    End Sub

    ''' <summary>
    ''' Fills the server list view from DT_Servers and groups the rows by major version. Without
    ''' bClearExisting, a list that already has rows is left alone, so entering the browser tab
    ''' again does not add duplicates.
    ''' </summary>
    Public Sub FillList(Optional ByVal bClearExisting As Boolean = False)
        Dim r As Integer

        Dim [thRow] As ListViewItem = Nothing
        Dim tmpVersion As String = ""

        Try
            If lvServers.Items.Count > 0 Then
                If bClearExisting = False Then
                    _WriteToLog("List already set", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Verbose)
                    Exit Sub
                Else
                    lvServers.Items.Clear()
                    lvServers.Refresh()
                End If
            End If

            ' Blocks until the background scan sets IsReady, pumping messages with DoEvents so the
            ' form keeps painting. This wait is what lets refreshServerList call FillList right
            ' after it starts the worker.
            If IsReady = False Then
                _WriteToLog("Waiting for Server-List thread to finish", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Warning)
                Me.Cursor = Cursors.WaitCursor
                Do While IsReady = False
                    My.Application.DoEvents()
                Loop
                Me.Cursor = Cursors.Default
            End If

            For r = 0 To DT_Servers.Rows.Count - 1
                With DT_Servers.Rows(r)

                    ' The row's first column, the server name, becomes the item text.
                    [thRow] = lvServers.Items.Add(.Item(0))

                    If .Item("Version").ToString <> "" Then
                        ' Takes the first two characters of Version and drops any dot, which
                        ' leaves the major number: 10.50.1600 gives 10, and 9.00.1399 gives 9. and
                        ' then 9.
                        tmpVersion = Replace(Microsoft.VisualBasic.Left(CStr(.Item("Version")), 2), ".", "")
                    Else
                        tmpVersion = ""
                    End If

                    ' Majors 8, 9, 10 and 11 go to fixed groups defined on the list view. Any
                    ' other major gets a group named grp_Others_ plus the number, created on first
                    ' use, so 12.0 gives grp_Others_12. A blank version goes to grp_Others.
                    Select Case tmpVersion
                        Case CStr(8)
                            [thRow].Group = lvServers.Groups("grp_2000")
                        Case CStr(9)
                            [thRow].Group = lvServers.Groups("grp_2005")
                        Case CStr(10)
                            [thRow].Group = lvServers.Groups("grp_2008")
                        Case CStr(11)
                            [thRow].Group = lvServers.Groups("grp_2012")
                        Case Else
                            If Not tmpVersion = "" Then
                                ' Create a new group and add it to the collection.
                                Dim lvGroup As New ListViewGroup
                                lvGroup.Name = "grp_Others_" & tmpVersion
                                lvGroup.Header = "Other Version: " & tmpVersion
                                ' Looks the group up by name, so a second server with the same
                                ' version reuses the existing group instead of adding a duplicate.
                                If lvServers.Groups(lvGroup.Name) Is Nothing Then
                                    lvServers.Groups.Add(lvGroup)
                                End If
                                [thRow].Group = lvServers.Groups(lvGroup.Name)
                                lvGroup = Nothing
                            Else
                                [thRow].Group = lvServers.Groups("grp_Others")
                            End If
                    End Select

                    [thRow].ImageKey = "Database1"
                    ' The subitem shows the full version text, or Unknown when it is blank.
                    tmpVersion = .Item("Version").ToString
                    If tmpVersion = "" Then
                        tmpVersion = "Unknown"
                    End If
                    [thRow].SubItems.Add(tmpVersion)
                End With
            Next
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the 1-based position of the earliest character of TheString that appears in
    ''' AllowedChars, or -1 when none does. It runs one InStr per allowed character on the
    ''' lowercased string and keeps the smallest positive hit. For ##ab with letters allowed, a is
    ''' at 3 and b at 4, so 3 is returned. Lowercasing lets uppercase letters match the lowercase
    ''' set.
    ''' </summary>
    Private Function _GetFirstOccuranceOfChar(ByVal TheString As String, ByVal AllowedChars As String) As Integer
        Dim ReturnValue As Integer = -1

        Dim tmpChar() As Char = AllowedChars.ToCharArray

        Dim nTmp = TheString

        Dim tmpPos As Integer = 0
        Dim tmpTCount As Integer = 0

        Try
            tmpPos = 0
            tmpTCount = 0

            For tmpTCount = 0 To tmpChar.GetLength(0) - 1
                tmpPos = InStr(LCase(TheString), tmpChar(tmpTCount))
                If tmpPos > 0 And (tmpPos < ReturnValue Or ReturnValue = -1) Then
                    ReturnValue = tmpPos
                End If
            Next

        Catch ex As Exception
            ReportError(ex)
        End Try
        Return ReturnValue

    End Function
    ''' <summary>
    ''' Walks forward from the 1-based StartPoint while each lowercased character is in
    ''' AllowedChars. It returns the position just after the last match, or -1 for a negative start
    ''' or an empty string. For ab#cd from 1, a sets 2, b sets 3 and # ends the loop. That returns
    ''' 3, and StripReadableString's Mid length of 3 - 1 keeps ab.
    ''' </summary>
    Private Function _GetLastOccuranceOfChar(ByVal TheString As String, ByVal StartPoint As Integer, ByVal AllowedChars As String) As Integer
        Dim ReturnValue As Integer = -1
        If StartPoint < 0 Or TheString = "" Then Return ReturnValue

        Dim tmpPos As Integer = 0
        Dim tmpTCount As Integer = 0
        Try
            tmpPos = 0
            tmpTCount = 0

            For tmpTCount = 0 To TheString.Length
                tmpPos = InStr(AllowedChars, Mid(LCase(TheString), tmpTCount + StartPoint, 1))
                If tmpPos = 0 Then
                    Exit For
                Else
                    ReturnValue = tmpTCount + StartPoint + 1
                End If
            Next

        Catch ex As Exception
            ReportError(ex)
        End Try
        Return ReturnValue

    End Function

    ''' <summary>
    ''' Returns the first run of readable characters (letters, digits, space and a few punctuation
    ''' marks) after skipping StartPoint - 1 leading characters. For ##Hello, world! with StartPoint
    ''' 1, H is found at 3 and the run stops at !, giving Hello, world. Case is kept, because only
    ''' the search is lowercased. With no readable character, the input comes back with just the
    ''' skipped prefix removed.
    ''' </summary>
    Friend Function StripReadableString(ByVal stIn As String, Optional ByVal StartPoint As Integer = 1) As String
        StripReadableString = stIn
        ' Math.Min keeps Remove inside the string, so a StartPoint past the end yields an empty
        ' result instead of an exception.
        If StartPoint > 1 Then StripReadableString = StripReadableString.Remove(0, Math.Min(StartPoint - 1, StripReadableString.Length))

        Try

            Dim posS, posE As Integer

            Dim aAllowedChars As Char()

            aAllowedChars = "`'1234567890-=_+qwertyuiopasdfghjklzxcvbnm,. ".ToCharArray

            posS = _GetFirstOccuranceOfChar(StripReadableString, New String(aAllowedChars))

            If posS > 0 Then
                posE = _GetLastOccuranceOfChar(StripReadableString, posS, New String(aAllowedChars))
                StripReadableString = Mid(StripReadableString, posS, posE - posS)

            End If

        Catch ex As Exception
            ReportError(ex)
        End Try
    End Function

    ''' <summary>
    ''' Body of every probe thread. Each thread walks the whole Machines array and probes only the
    ''' entries it manages to claim, so the work spreads over whichever threads reach each entry
    ''' first. A reply becomes the Comment in this order: the readable run from the start if it is
    ''' longer than five characters, otherwise the run from the eighth character, otherwise the raw
    ''' reply.
    ''' </summary>
    Private Sub _TestMachinePort()
        Dim MB As New MasterBrowseList(MyLogger)

        Dim mCount As Integer = 0
        Dim tmpRslt As String = ""

        Try

            Do While mCount < Machines.Length
                Dim bClaimed As Boolean = False
                SyncLock _MachinesLock
                    ' The check and the claim happen under one lock, so only one thread can move
                    ' an entry from 0 to -1.
                    If Machines(mCount).Status = 0 Then
                        Machines(mCount).Status = -1
                        bClaimed = True
                    End If
                End SyncLock
                If bClaimed Then
                    With Machines(mCount)
                        ' Success needs both a True result and a non-empty reply; anything else
                        ' marks the entry 2.
                        If MB.CheckServerPort(.Name, .TestedPort, tmpRslt) = True And tmpRslt <> "" Then
                            If StripReadableString(tmpRslt, 1).Length > 5 Then
                                Machines(mCount).Comment = Trim(StripReadableString(tmpRslt, 1))
                            ElseIf StripReadableString(tmpRslt, 8).Length > 5 Then
                                Machines(mCount).Comment = Trim(StripReadableString(tmpRslt, 8))
                            Else
                                Machines(mCount).Comment = tmpRslt
                            End If
                            Machines(mCount).Status = 1
                        Else
                            Machines(mCount).Status = 2
                        End If
                    End With

                End If
                mCount += 1
            Loop

        Catch ex As Exception
            ReportError(ex, , GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Warning)
        End Try

        MB = Nothing
    End Sub

    Private Sub WriteDebug(ByVal sText As String, Optional ByVal sev As GalteZa.DLLogger.LogSeverity_Enum = GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Verbose, Optional ByVal FunctionName As String = "")
    End Sub

    ''' <summary>
    ''' Finds machines that answer on a TCP port and returns them in a table with the columns
    ''' FillList reads. It starts one probe thread per browse-list machine, waits a fixed eight
    ''' seconds without joining them, then reads whatever statuses are set by then. Only machines
    ''' with Status 1 become rows. It returns Nothing when the browse list is Nothing.
    ''' </summary>
    Public Function GetServerListByPort(ByVal Port As Integer) As DataTable
        Dim DT As New DataTable("Servers")
        Dim MB As New MasterBrowseList(MyLogger)
        Dim newRow As DataRow
        Dim bFound As Boolean
        Dim mCount As Integer
        Dim MySW As Stopwatch
        Dim tmpThreads() As System.Threading.Thread

        Try
            DT.Columns.Add(New DataColumn("Name", System.Type.GetType("System.String")))
            DT.Columns.Add(New DataColumn("Server", System.Type.GetType("System.String")))
            DT.Columns.Add(New DataColumn("Instance", System.Type.GetType("System.String")))
            DT.Columns.Add(New DataColumn("IsClustered", System.Type.GetType("System.String")))
            DT.Columns.Add(New DataColumn("Version", System.Type.GetType("System.String")))
            DT.Columns.Add(New DataColumn("IsLocal", System.Type.GetType("System.String")))
            DT.Rows.Clear()

            bFound = False
            newRow = Nothing

            ' Replaces the shared Machines array before any probe thread starts reading it.
            Machines = MB.GetMasterBrowseList()

            If Machines Is Nothing Then
                WriteDebug("No machines found on port " & Port)
                Return Nothing
            End If

            WriteDebug("Checking " & Machines.Length & " Machines on port " & Port.ToString)

            ReDim tmpThreads(Machines.Length - 1)

            mCount = 0
            For mCount = 0 To Machines.Length - 1
                ' Each entry gets its port before the thread that might probe it starts.
                Machines(mCount).TestedPort = Port
                tmpThreads(mCount) = New System.Threading.Thread(AddressOf _TestMachinePort)
                tmpThreads(mCount).Start()
            Next

            MySW = New Stopwatch
            MySW.Start()
            ' Spins until the stopwatch's seconds component reaches 8, which gives the probes
            ' about eight seconds.
            Do
            Loop While MySW.Elapsed.Seconds < 8
            MySW.Stop()

            If Machines IsNot Nothing Then
                For mCount = 0 To Machines.Length - 1
                    If Machines(mCount).Status = 1 Then
                        newRow = DT.NewRow
                        newRow("Name") = Machines(mCount).Name
                        newRow("Server") = Machines(mCount).Comment
                        ' With no reply text, the version falls back to VersionMajor.VersionMinor
                        ' from the browse list. Otherwise the reply text is used, and FillList
                        ' groups by its first two characters.
                        If Machines(mCount).Comment = "" Then
                            newRow("Version") = Machines(mCount).VersionMajor & "." & Machines(mCount).VersionMinor
                        Else
                            newRow("Version") = Machines(mCount).Comment
                        End If
                        DT.Rows.Add(newRow)
                    Else
                        WriteDebug("Response from " & Machines(mCount).Name & " : " & Machines(mCount).Status)
                    End If
                    tmpThreads(mCount) = Nothing
                Next
            Else
                WriteDebug("No machines found on port " & Port)
            End If

        Catch ex As Exception
            ReportError(ex)
        End Try

        MB = Nothing
        Return DT
    End Function

    Private Sub GetSqlServerList2()
    End Sub

    ''' <summary>
    ''' Builds or reuses DT_Servers and announces it through DomainServerListAvailable, which fires
    ''' even when the cached table is reused. It is called from the worker's DoWork, so the event is
    ''' raised on the worker thread. SQL Server uses SMO enumeration; the other engines are probed
    ''' on their usual ports, 3306, 5432 and 1521.
    ''' </summary>
    Public Sub GetServersInNetwork(Optional ByVal bClearExisting As Boolean = False)
        Dim srv As Microsoft.SqlServer.Management.Smo.SmoApplication
        Try

            If bClearExisting Then
                DT_Servers = Nothing
            End If

            srv = New Microsoft.SqlServer.Management.Smo.SmoApplication

            If DT_Servers Is Nothing Then
                If prp_ConnectionSettings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_SQLServer Then
                    DT_Servers = Microsoft.SqlServer.Management.Smo.SmoApplication.EnumAvailableSqlServers(False)
                ElseIf prp_ConnectionSettings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_MySQL Then
                    DT_Servers = GetServerListByPort(3306)
                ElseIf prp_ConnectionSettings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_PostgreSQL Then
                    DT_Servers = GetServerListByPort(5432)
                ElseIf prp_ConnectionSettings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_Oracle Then
                    DT_Servers = GetServerListByPort(1521)
                End If
            End If

            srv = Nothing

            RaiseEvent DomainServerListAvailable(DT_Servers)
        Catch ex As Exception
            ReportError(ex, "GetServersInNetwork")
            ' The cursor may be touched only from the UI thread, so it is reset only when this
            ' runs there.
            If Not Me.InvokeRequired Then
                Me.Cursor = Cursors.Default
            End If
        End Try
    End Sub

    Private Sub tBrowser_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tBrowser.Enter
        Call FillList()
    End Sub

    ''' <summary>
    ''' Errors inside GetServersInNetwork are caught there, so IsReady is still set after a failed
    ''' scan and FillList's wait ends.
    ''' </summary>
    Private Sub Thread_ServerList_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Thread_ServerList.DoWork
        _WriteToLog("Finding SQL Servers on the network", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Verbose)
        Call GetServersInNetwork(True)
        _WriteToLog("Finding SQL Servers on the network - Done", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Verbose)
        IsReady = True
    End Sub

#End Region

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region "UI"
    ''' <summary>
    ''' Lists exactly the four protocol names that _ProtocolTextToEnum recognises, with Default
    ''' preselected.
    ''' </summary>
    Private Sub SetProtocolSelection()
        cboConnectionProtocol.Items.Add("Default")
        cboConnectionProtocol.Items.Add("TCP/IP")
        cboConnectionProtocol.Items.Add("Named Pipes")
        cboConnectionProtocol.Items.Add("Shared Memory")

        cboConnectionProtocol.Text = "Default"
    End Sub

    ''' <summary>
    ''' Removes the browser tab when browsing is disabled. This runs only from Load, so changing
    ''' ServerBrowserEnabled later does not bring the tab back.
    ''' </summary>
    Private Sub SetServerBrowserState()
        If prp_ServerBrowserEnabled = False Then
            tMain.Controls.Remove(tBrowser)
        End If
    End Sub

    Private Sub AddServerToComboList(ByVal stServerName As String)
        If cboServerName.Items.Contains(stServerName) = False Then
            cboServerName.Items.Add(stServerName)
        End If
    End Sub

    ''' <summary>
    ''' Copies the double-clicked server into the server-name combo, adding it to the items first,
    ''' then returns to the first tab.
    ''' </summary>
    Private Sub lvServers_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvServers.DoubleClick
        Dim sel_server As String = lvServers.SelectedItems(0).Text

        AddServerToComboList(sel_server)
        cboServerName.Text = lvServers.SelectedItems(0).Text
        tMain.SelectTab(0)
    End Sub


    Private Sub txtPassword_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.Validated
        prp_ConnectionSettings.Password = txtPassword.Text
    End Sub

    Private Sub cboServerName_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboServerName.SelectedValueChanged
        ' <Browse...> is a placeholder item added in Load. Choosing it clears the text and opens
        ' the tab at index 2.
        If cboServerName.Text = "<Browse...>" Then
            cboServerName.Text = ""
            tMain.SelectTab(2)
        End If
    End Sub

    ''' <summary>
    ''' Returns the default database for the current Server_Type, falling back to SQL Server's. When
    ''' dontModifyUserDefined is True, a currentValue that is not one of the four default names
    ''' comes back unchanged, so a name the user chose survives a change of engine or server.
    ''' </summary>
    Private Function getDefaultDatabase(ByVal currentValue As String, Optional ByVal dontModifyUserDefined As Boolean = True) As String
        Dim returnValue As String = ""

        If dontModifyUserDefined = True Then
            If (currentValue <> defaultDatabaseSQLServer And currentValue <> defaultDatabaseMySQL And currentValue <> defaultDatabasePostgreSQL And currentValue <> defaultDatabaseOracle) = True Then
                Return currentValue
            End If
        End If

        With prp_ConnectionSettings
            If .Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_SQLServer Then
                returnValue = defaultDatabaseSQLServer
            ElseIf .Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_MySQL Then
                returnValue = defaultDatabaseMySQL
            ElseIf .Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_PostgreSQL Then
                returnValue = defaultDatabasePostgreSQL
            ElseIf .Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_Oracle Then
                returnValue = defaultDatabaseOracle
            Else
                returnValue = defaultDatabaseSQLServer
            End If
        End With

        Return returnValue
    End Function

    Private Sub cboServerName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboServerName.TextChanged
        ' Acts only on a real change, so setting the same text again raises no events and leaves
        ' the database alone.
        If prp_ConnectionSettings.Server_Address <> cboServerName.Text Then
            prp_ConnectionSettings.Server_Address = cboServerName.Text

            ' Switches the database to the engine default only while it still holds one of the
            ' defaults.
            prp_ConnectionSettings.Database = getDefaultDatabase(prp_ConnectionSettings.Database)

            RaiseEvent serverNameChanged(cboServerName.Text)
            RaiseEvent DataChanged()
        End If
    End Sub

    Private Sub tLogin_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tLogin.Enter
        If cboServerName.Text = "<Browse...>" Then
            cboServerName.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Copies the settings object into the controls. Each assignment fires the matching change
    ''' handler, which writes the value back into the same object and may raise DataChanged. The
    ''' server type is set last, so SetServerType sees the database already in its combo. An
    ''' exception is logged and leaves the remaining controls unset.
    ''' </summary>
    Public Sub ApplySettingsToUI()

        With prp_ConnectionSettings
            Try

                cboServerName.Text = .Server_Address
                txtUsername.Text = .Username
                txtPassword.Text = .Password
                cboDatabase.Text = .Database

                ' The combo index is the enum's numeric value minus one, so an enum value of 1
                ' selects the first item.
                cboAuthentication.SelectedIndex = CInt(.Authentication_Type) - 1
                chkEncrypt.Checked = .Encrypt
                txtTimeout.Text = .ConnectionTimeout

                ' These indexes must follow the order of the items in the server-type combo.
                If .Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_SQLServer Then
                    cboServerType.SelectedIndex = 0
                ElseIf .Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_MySQL Then
                    cboServerType.SelectedIndex = 1
                ElseIf .Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_PostgreSQL Then
                    cboServerType.SelectedIndex = 2
                ElseIf .Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_Oracle Then
                    cboServerType.SelectedIndex = 3
                End If

            Catch ex As Exception
                ReportError(ex)
            End Try
        End With
    End Sub
    ''' <summary>
    ''' Lists the selected server's databases into the database combo on every click. SQL Server
    ''' connects with the chosen database, while the other engines use their system database, so
    ''' listing works before a valid database is chosen. A Nothing result leaves the combo empty.
    ''' </summary>
    Private Sub _FillDatabasesList()
        Dim tmpSQLConnection As New SqlLib
        Dim tmpDT As DataTable = Nothing
        Dim tmpT As Integer = 0

        Try
            Me.Cursor = Cursors.WaitCursor

            tmpSQLConnection.Settings = prp_ConnectionSettings

            If tmpSQLConnection.Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_SQLServer Then
                tmpSQLConnection.Settings.Database = prp_ConnectionSettings.Database
            ElseIf tmpSQLConnection.Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_MySQL Then
                tmpSQLConnection.Settings.Database = defaultDatabaseMySQL
            ElseIf tmpSQLConnection.Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_PostgreSQL Then
                tmpSQLConnection.Settings.Database = defaultDatabasePostgreSQL
            ElseIf tmpSQLConnection.Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_Oracle Then
                tmpSQLConnection.Settings.Database = defaultDatabaseOracle
            End If

            tmpDT = tmpSQLConnection.GetDatabasesList(True, False)

            cboDatabase.Items.Clear()

            If tmpDT IsNot Nothing Then
                For tmpT = 0 To tmpDT.Rows.Count - 1
                    cboDatabase.Items.Add(tmpDT.Rows(tmpT)(0).ToString)
                Next tmpT

                cboDatabase.Sorted = True
            End If


        Catch ex As Exception
            ReportError(ex)
        End Try

        Me.Cursor = Cursors.Default

        tmpSQLConnection = Nothing

    End Sub

    Private Sub cboDatabase_Click(sender As Object, e As System.EventArgs) Handles cboDatabase.Click
        Call _FillDatabasesList()
    End Sub

    Private Sub cboDatabase_Validated(sender As Object, e As System.EventArgs) Handles cboDatabase.Validated
        prp_ConnectionSettings.Database = cboDatabase.Text
    End Sub

    ''' <summary>
    ''' Logs the error with a time stamp and a source tag and keeps the exception for LastException.
    ''' Callers use this instead of rethrowing, so failures show only in the log and in that
    ''' property.
    ''' </summary>
    Private Sub ReportError(ByVal ex As Exception, Optional ByVal MoreInfo As String = "", Optional ByVal Severity As GalteZa.DLLogger.LogSeverity_Enum = GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error)
        _WriteToLog(Now & " - " & ex.Message & " [source:DLSQLAuthDialog] " & MoreInfo, Severity)
        _LastException = ex
    End Sub

    ''' <summary>
    ''' Tests the current settings on the shared connection and returns the status. The status is
    ''' also kept for ConnectionStatus and raised through ConnectionTestStatusChanged. The button is
    ''' disabled during the test and re-enabled in Finally. The working indicator shows while the
    ''' call runs, and DoEvents lets it paint.
    ''' </summary>
    Public Function ConnectionValidate() As SqlLib.Connection_Status_Enum
        Dim tmpSQLConnection As SqlLib

        tmpSQLConnection = Me._SqllibConnection

        btnTestConnection.Enabled = False

        tmpSQLConnection.LoggerObject = Me.LoggerObject

        Try
            WriteDebug("Testing Connection...")

            Dim MyForm As Form = Me.ParentForm

            gWorking.Visible = True
            gWorking.Active = True

            btnTestConnection.Enabled = False

            tmpSQLConnection.Settings = Me.ConnectionSettings

            Application.DoEvents()

            Dim MySW As New Stopwatch
            MySW.Start()

            _ConnectionStatus = tmpSQLConnection.ValidateConnectionStatusAsync()

            ' Failed connection due to residual connections. Let's Try Once More
            If _ConnectionStatus = SqlLib.Connection_Status_Enum.Connection_Status_Unknown And MySW.Elapsed.Seconds < 2 Then
                ' Only an Unknown result reached within two seconds gets this single retry; a
                ' slower Unknown or any other status is kept.
                MyLogger.WriteToLog("[SQLAuthDialog]: Retrying Server Connection", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Warning, "")
                _ConnectionStatus = tmpSQLConnection.ValidateConnectionStatusAsync()
            End If

            _LastConnectionString = tmpSQLConnection.ConnectionString

            Application.DoEvents()

            gWorking.Active = False
            gWorking.Visible = False

            RaiseEvent ConnectionTestStatusChanged(_ConnectionStatus)

            If _ConnectionStatus = SqlLib.Connection_Status_Enum.Connection_Status_Online Then
                ' A server that came online is added to the server combo's autocomplete source.
                Me.cboServerName.AutoCompleteCustomSource.Add(Me.ConnectionSettings.Server_Address)
            End If
        Catch ex As Exception
            ReportError(ex)
        Finally
            btnTestConnection.Enabled = True
            gWorking.Visible = False
            gWorking.Active = False
        End Try

        ' The result label shows the connection's status text only when the option is on, and is
        ' cleared otherwise.
        If showTestConnectionResultLabel = True Then
            lblTestConnectionStatus.Text = tmpSQLConnection.LastConnectionStatusString
        Else
            lblTestConnectionStatus.Text = ""
        End If


        Dim myLogLevel As GalteZa.DLLogger.LogSeverity_Enum = GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Verbose

        If Not _ConnectionStatus = SqlLib.Connection_Status_Enum.Connection_Status_Online Then
            myLogLevel = GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Warning
        End If


        WriteDebug("Connection Result to " & Me.ConnectionSettings.Server_Address & ": " & _ConnectionStatus.ToString, myLogLevel)

        btnTestConnection.Enabled = True

        Return _ConnectionStatus

    End Function
#End Region

#Region "Recent"
    ''' <summary>
    ''' Appends a server name to the semicolon-separated RecentList registry value unless it is
    ''' already there, so srvA;srvB plus srvC gives srvA;srvB;srvC. With no stored value, it writes
    ''' the name alone.
    ''' </summary>
    Private Sub RecentListSave(ByVal serverName As String)
        Dim recentList = recentListLoad()
        Dim sOut As String

        If Not recentList Is Nothing Then
            If gen.inArray(recentList, serverName) = False Then
                sOut = Join(recentList, ";")
                sOut = sOut & ";" & serverName
                reg.SetValue("RecentList", sOut, Microsoft.Win32.RegistryValueKind.String)
            End If
        Else
            reg.SetValue("RecentList", serverName, Microsoft.Win32.RegistryValueKind.String)
        End If

    End Sub
    ''' <summary>
    ''' Returns the stored list split on semicolons, or Nothing when the value does not exist.
    ''' </summary>
    Private Function recentListLoad() As String()
        Dim retVal As String
        Dim arRet As String() = Nothing
        retVal = reg.GetValue("RecentList", Nothing, False)

        If Not retVal Is Nothing Then
            arRet = Split(retVal, ";")
        End If
        Return arRet
    End Function
#End Region

    Private Sub btnTestConnection_Click(sender As Object, e As System.EventArgs) Handles btnTestConnection.Click
        ConnectionValidate()
    End Sub

#Region "Init"

    ''' <summary>
    ''' Falls back to the console when no logger is set, which covers calls made before Load creates
    ''' one.
    ''' </summary>
    Private Sub _WriteToLog(ByVal msg As String, Optional ByVal severity As GalteZa.DLLogger.LogSeverity_Enum = GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Information)
        If Not MyLogger Is Nothing Then
            MyLogger.WriteToLog(msg, severity, "")
        Else
            Console.WriteLine(msg)
        End If

    End Sub

    Private Sub Label1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.GotFocus
        cboServerName.Focus()
    End Sub

    ''' <summary>
    ''' Maps the protocol combo text to the enum; unrecognised text gives the default protocol.
    ''' </summary>
    Public Shared Function _ProtocolTextToEnum(ByVal sProtocolText As String) As SQLLibConnectionSettings.Server_Protocol_Enum
        Dim ReturnValue As SQLLibConnectionSettings.Server_Protocol_Enum = SQLLibConnectionSettings.Server_Protocol_Enum.adProtocolDefault

        Select Case sProtocolText
            Case "Default"
                ReturnValue = SQLLibConnectionSettings.Server_Protocol_Enum.adProtocolDefault
            Case "TCP/IP"
                ReturnValue = SQLLibConnectionSettings.Server_Protocol_Enum.adProtocolTCPIP
            Case "Named Pipes"
                ReturnValue = SQLLibConnectionSettings.Server_Protocol_Enum.adProtocolNamedPipes
            Case "Shared Memory"
                ReturnValue = SQLLibConnectionSettings.Server_Protocol_Enum.adProtocolSharedMemory
        End Select

        Return ReturnValue

    End Function

    Private Sub cboConnectionProtocol_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboConnectionProtocol.SelectedIndexChanged
        prp_ConnectionSettings.Server_Protocol = _ProtocolTextToEnum(cboConnectionProtocol.SelectedItem)
    End Sub

    Public ReadOnly Property LastConnectionString() As String
        Get
            Return _LastConnectionString
        End Get
    End Property

    Public Property ShowTestConnection() As Boolean
        Get
            Return _ShowTestConnection
        End Get
        Set(ByVal value As Boolean)
            _ShowTestConnection = value
            Me.btnTestConnection.Visible = value
        End Set
    End Property

    Public ReadOnly Property ConnectionStatus() As SqlLib.Connection_Status_Enum
        Get
            Return _ConnectionStatus
        End Get
    End Property

    Public ReadOnly Property LastException() As Exception
        Get
            Return _LastException
        End Get
    End Property
    ''' <summary>
    ''' MySQL and PostgreSQL force SQL authentication and lock the combo, and SQL Server unlocks it.
    ''' Oracle and OpenDataType leave the combo as it is.
    ''' </summary>
    Private Sub _SetInterfaceByType(ByVal value As DialogTypeEnum)

        If value = DialogTypeEnum.DialogType_SQLServer Then
            Me.cboAuthentication.Enabled = True
        ElseIf value = DialogTypeEnum.DialogType_MySQL Then
            Me.cboAuthentication.Text = "SQL Authentication"
            Me.cboAuthentication.Enabled = False
        ElseIf value = DialogTypeEnum.DialogType_PostgreSQL Then
            Me.cboAuthentication.Text = "SQL Authentication"
            Me.cboAuthentication.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Stores the type and applies its authentication rules at once; it does not change Server_Type
    ''' in the settings.
    ''' </summary>
    Public Property DialogType() As DialogTypeEnum
        Get
            Return _DialogType
        End Get
        Set(ByVal value As DialogTypeEnum)
            _DialogType = value

            _SetInterfaceByType(value)
        End Set
    End Property
    ''' <summary>
    ''' Passes the logger on to the connection and the helper so they all log to the same place. The
    ''' registry helper receives it during Load.
    ''' </summary>
    Public Property LoggerObject() As GalteZa.DLLogger
        Get
            Return MyLogger
        End Get
        Set(ByVal value As GalteZa.DLLogger)
            MyLogger = value

            If Not _SqllibConnection Is Nothing Then
                _SqllibConnection.LoggerObject = value
            End If

            If Not gen Is Nothing Then
                gen.LoggerObject = value
            End If

        End Set
    End Property


    ''' <summary>
    ''' Replaces the settings object without touching the controls; call ApplySettingsToUI to show
    ''' it. An object assigned before Load is kept, since Load creates one only when none is set.
    ''' </summary>
    Public Property ConnectionSettings() As SQLLibConnectionSettings
        Get
            Return prp_ConnectionSettings
        End Get
        Set(ByVal value As SQLLibConnectionSettings)
            prp_ConnectionSettings = value

        End Set
    End Property

    ''' <summary>
    ''' Read only during Load, where it decides on the browser tab and the &lt;Browse...&gt; item.
    ''' </summary>
    Public Property ServerBrowserEnabled() As Boolean
        Get
            Return prp_ServerBrowserEnabled
        End Get
        Set(ByVal Value As Boolean)
            prp_ServerBrowserEnabled = Value
        End Set
    End Property

    ''' <summary>
    ''' Shows or hides the database label and combo together.
    ''' </summary>
    Public Property DatabaseSelectionEnabled() As Boolean
        Get
            Return prp_DatabaseSelectionEnabled
        End Get
        Set(ByVal value As Boolean)
            prp_DatabaseSelectionEnabled = value

            lblDatabase.Visible = value
            cboDatabase.Visible = value
        End Set
    End Property

    Private Sub cboServerType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboServerType.SelectedIndexChanged
        SetServerType()
        RaiseEvent DataChanged()
    End Sub

    ''' <summary>
    ''' Sets up the control in an order that matters. It ensures the settings and logger exist, then
    ''' starts the first server scan at once so it runs while the user types. Next it sets the
    ''' authentication and protocol defaults and loads recent servers from the registry, after
    ''' configuring the registry helper. It shows the settings last, so their values replace the
    ''' defaults set just before.
    ''' </summary>
    Private Sub DLSQLAuthDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Settings assigned through ConnectionSettings before Load are kept; a fresh object is
        ' created only when none was assigned.
        If prp_ConnectionSettings Is Nothing Then
            prp_ConnectionSettings = New SQLLibConnectionSettings
        End If

        If MyLogger Is Nothing Then
            MyLogger = New GalteZa.DLLogger
        End If

        Thread_ServerList.RunWorkerAsync()

        cboAuthentication.Text = "Windows Authentication"

        Call SetAuthSelection()
        Call SetProtocolSelection()
        Call SetServerBrowserState()


        btnTestConnection.Visible = _ShowTestConnection

        reg.autoCreatePath = True
        reg.AppName = "RecentServers"
        reg.LoggerObject = MyLogger
        If prp_ServerBrowserEnabled Then
            cboServerName.Items.Add("<Browse...>")
        End If

        If recentListLoad() IsNot Nothing Then
            cboServerName.Items.AddRange(recentListLoad())
        End If


        ' Brings a default database name into line with the stored server type before the controls
        ' are filled.
        prp_ConnectionSettings.Database = getDefaultDatabase(prp_ConnectionSettings.Database)
        ApplySettingsToUI()

    End Sub


    Private Sub cboServerType_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboServerType.SelectionChangeCommitted


    End Sub

    ''' <summary>
    ''' Starts a new scan and refills the list; FillList waits until the scan ends. IsReady is
    ''' cleared before the worker starts, so FillList cannot read the previous scan's flag. When a
    ''' scan is already running, nothing happens and, if asked, the user gets a message.
    ''' </summary>
    Private Sub refreshServerList(Optional bDisplayErrorMessages As Boolean = True)
        If Thread_ServerList.IsBusy = False Then
            IsReady = False

            Thread_ServerList.RunWorkerAsync()
            FillList(True)
        Else
            If bDisplayErrorMessages = True Then
                MsgBox("Cannot refresh at this time, please try again later.", MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub

    Private Sub btnServerBrowserRefresh_Click(sender As Object, e As System.EventArgs) Handles btnServerBrowserRefresh.Click
        refreshServerList(True)
    End Sub
#End Region

    ''' <summary>
    ''' Runs StripReadableString on fixed sample replies with StartPoint 10 and shows the last
    ''' result in a message box.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As System.EventArgs) Handles Button1.Click
        Dim ae As String

        ae = Trim(StripReadableString("> 5.1.34-community" & Chr(4) & "(W]LG]!)" & ChrW(247) & Chr(8) & Chr(2) & "Hpz7>qB5#L8o", 10))
        ae = Trim(StripReadableString("Oj" & Chr(4) & "Host 'workstation01.example' is not allowed to connect to this MySQL server", 10))
        MsgBox(ae)


    End Sub

    ''' <summary>
    ''' Init starts a visible countdown from the configured timeout, driven by
    ''' TimerConnectionTimeout. Any other status stops the timer and clears the label through the
    ''' Invoke-aware helper, which works whichever thread raises the event.
    ''' </summary>
    Private Sub _SqllibConnection_ConnectionStatusChanged(ByVal cs As GalteZa.SqlLib.Connection_Status_Enum) Handles _SqllibConnection.ConnectionStatusChanged
        If cs = GalteZa.SqlLib.Connection_Status_Enum.Connection_Status_Init Then
            lblConnectionTimeoutCounter.Text = _SqllibConnection.Settings.ConnectionTimeout
            TimerConnectionTimeout.Enabled = True
        Else
            Try
                TimerConnectionTimeout.Enabled = False
                updateLabelTextThreadSafe(lblConnectionTimeoutCounter, "")
            Catch ex As Exception
                ReportError(ex)
            End Try
        End If

        'When Connected Write To "Push List"
        If cs = SqlLib.Connection_Status_Enum.Connection_Status_Online Then
            ' Uses the dialog's address, which is the one tested, since ConnectionValidate gives
            ' the connection these same settings.
            RecentListSave(Me.ConnectionSettings.Server_Address)
        End If
    End Sub

    ''' <summary>
    ''' Writes on every keystroke as well as on Validated, so the settings are current even before
    ''' focus leaves the box.
    ''' </summary>
    Private Sub txtPassword_TextChanged(sender As Object, e As System.EventArgs) Handles txtPassword.TextChanged
        prp_ConnectionSettings.Password = txtPassword.Text
        RaiseEvent DataChanged()
    End Sub

    Private Sub cboDatabase_TextChanged(sender As Object, e As System.EventArgs) Handles cboDatabase.TextChanged
        prp_ConnectionSettings.Database = cboDatabase.Text
    End Sub



    Private Sub chkEncrypt_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkEncrypt.CheckedChanged
        prp_ConnectionSettings.Encrypt = Me.chkEncrypt.Checked
    End Sub

    ''' <summary>
    ''' Skips the update while the settings object is still Nothing, which is the case until Load
    ''' runs or a caller assigns one.
    ''' </summary>
    Private Sub txtTimeout_ValueChanged(sender As Object, e As System.EventArgs) Handles txtTimeout.ValueChanged
        If Not txtTimeout Is Nothing Then
            If IsNumeric(txtTimeout.Value) Then
                If Not prp_ConnectionSettings Is Nothing Then
                    prp_ConnectionSettings.ConnectionTimeout = CInt(txtTimeout.Value)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Counts the label down by one per tick and stops the timer at zero. Non-numeric text, as
    ''' after the label is cleared, is left alone.
    ''' </summary>
    Private Sub TimerConnectionTimeout_Tick(sender As Object, e As System.EventArgs) Handles TimerConnectionTimeout.Tick
        Dim tmp As Integer = 0
        Try
            If IsNumeric(lblConnectionTimeoutCounter.Text) = True Then
                tmp = CInt(lblConnectionTimeoutCounter.Text) - 1
                If tmp < 0 Then
                    tmp = 0
                    TimerConnectionTimeout.Enabled = False
                End If
                updateLabelTextThreadSafe(lblConnectionTimeoutCounter, tmp.ToString)
            End If
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Private Sub cboDatabase_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboDatabase.SelectedIndexChanged
        RaiseEvent DataChanged()
    End Sub

    Private Sub cboServerName_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboServerName.SelectedIndexChanged
        RaiseEvent DataChanged()
    End Sub

End Class
End Namespace
