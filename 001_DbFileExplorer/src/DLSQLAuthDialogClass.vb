' Finds database servers on the network in the background and validates a connection built from
' the held settings. The constructor starts a BackgroundWorker that runs GetServersInNetwork,
' which fills DT_Servers from SMO's SQL Server enumeration or, for MySQL, from GetMySQLServerList.
' GetMySQLServerList gets machines from MasterBrowseList and starts probe threads running
' _TestMachinePort. Those threads share the Machines array and claim entries under _MachineLock.
' After eight seconds it collects the entries whose probe passed. ConnectionValidate pushes
' ConnectionSettings into the SqlLib instance, stores the status and connection string, and raises
' ConnectionTestStatusChanged; failures go through ReportError, which logs them and keeps
' LastException.
Imports System.ComponentModel
Imports Microsoft.SqlServer.Management

Public Class DLSQLAuthDialogClass
    ''' <summary>
    ''' Cached server table. GetServersInNetwork enumerates again only while this is Nothing, so
    ''' passing bClearExisting = True is what forces a fresh scan.
    ''' </summary>
    Friend DT_Servers As DataTable

    ''' <summary>
    ''' Started by the constructor and by ServerListRefresh; its DoWork handler runs
    ''' GetServersInNetwork(True) on a worker thread.
    ''' </summary>
    Friend WithEvents Thread_ServerList As New BackgroundWorker
    Private prp_ConnectionSettings As GalteZa.SQLLibConnectionSettings

    ''' <summary>
    ''' Cleared by ServerListRefresh before the worker restarts and set again when DoWork finishes.
    ''' </summary>
    Private IsReady As Boolean = False

    Private prp_ServerBrowserEnabled As Boolean = True
    Private prp_DatabaseSelectionEnabled As Boolean
    Private MyLogger As GalteZa.DLLogger

    Private _LastException As Exception
    Private _ConnectionStatus As GalteZa.SqlLib.Connection_Status_Enum
    Private _ShowTestConnection As Boolean
    Private _LastConnectionString As String
    Private _DialogType As DialogTypeEnum = DialogTypeEnum.DialogType_SQLServer
    Private _ShowServerType As Boolean = True
    Private _SqllibConnection As New GalteZa.SqlLib

    ''' <summary>
    ''' Shared by GetMySQLServerList and every probe thread; each entry's Status decides which
    ''' thread tests it and whether it is reported.
    ''' </summary>
    Private Machines() As MasterBrowseList.MACHINE
    ''' <summary>
    ''' Guards only the read-and-claim of Status, so exactly one thread moves a given entry from 0
    ''' to -1.
    ''' </summary>
    Private ReadOnly _MachineLock As New Object

    Public Event ConnectionTestStatusChanged(ByVal ConnectionStatus As GalteZa.SqlLib.Connection_Status_Enum)

    Public Enum DialogTypeEnum
        DialogType_SQLServer = 0
        DialogType_MySQL = 1
    End Enum

    Public Property ServerList_ListView As ListView
    Public Property ServerList_WPF As ListView

    Public ReadOnly Property SqllibConnection() As GalteZa.SqlLib
        Get
            Return _SqllibConnection
        End Get
    End Property

    Public ReadOnly Property LastConnectionString() As String
        Get
            Return _LastConnectionString
        End Get
    End Property

    Public ReadOnly Property ConnectionStatus() As GalteZa.SqlLib.Connection_Status_Enum
        Get
            Return _ConnectionStatus
        End Get
    End Property

    Public ReadOnly Property LastException() As Exception
        Get
            Return _LastException
        End Get
    End Property

    Public Property LoggerObject() As GalteZa.DLLogger
        Get
            Return MyLogger
        End Get
        Set(ByVal value As GalteZa.DLLogger)
            MyLogger = value
        End Set
    End Property

    Public Property ConnectionSettings() As GalteZa.SQLLibConnectionSettings
        Get
            Return prp_ConnectionSettings
        End Get
        Set(ByVal value As GalteZa.SQLLibConnectionSettings)
            prp_ConnectionSettings = value
        End Set
    End Property

    Public Property ServerBrowserEnabled() As Boolean
        Get
            Return prp_ServerBrowserEnabled
        End Get
        Set(ByVal value As Boolean)
            prp_ServerBrowserEnabled = value
        End Set
    End Property

    Public Sub fillDomainServersList(ByVal lvServers As System.Windows.Forms.ListView, Optional ByVal bClearExisting As Boolean = False)
        Dim i As Integer
        Dim item As System.Windows.Forms.ListViewItem = Nothing
        i = 0
        Dim stTempString As String = ""
    End Sub

    ''' <summary>
    ''' Returns the smallest 1-based position in the lowercased TheString of any character of
    ''' AllowedChars, or -1 when none occurs; for "#Ab" with "ab" the hits are 2 and 3, so it
    ''' returns 2.
    ''' </summary>
    Private Function _GetFirstOccuranceOfChar(ByVal TheString As String, ByVal AllowedChars As String) As Integer
        Dim iMinPos As Integer = -1
        Dim sCurrPos As Integer = 0
        Dim ChArray() As Char = AllowedChars.ToCharArray
        Dim LcaseString As String = TheString
        Dim x As Integer

        Try
            sCurrPos = 0
            x = 0
            For x = 0 To ChArray.GetLength(0) - 1
                sCurrPos = InStr(LCase(TheString), ChArray(x), CompareMethod.Binary)
                ' A zero from InStr means not found; iMinPos = -1 marks that nothing has been
                ' found yet.
                If sCurrPos > 0 And (sCurrPos < iMinPos Or iMinPos = -1) Then
                    iMinPos = sCurrPos
                End If
            Next
        Catch ex As Exception
            ReportError(ex)
        End Try

        Return iMinPos
    End Function

    ''' <summary>
    ''' Steps forward from 1-based StartPoint while each lowercased character is in AllowedChars and
    ''' returns the position of the first character that is not; for "#abc!" from 2, it accepts a, b
    ''' and c, then stops at "!" and returns 5, an exclusive end.
    ''' </summary>
    Private Function _GetLastOccuranceOfChar(ByVal TheString As String, ByVal StartPoint As Integer, ByVal AllowedChars As String) As Integer
        Dim iMinPos As Integer = -1
        Dim sCurrPos As Integer = 0
        Dim x As Integer

        Try
            sCurrPos = 0
            x = 0
            For x = 0 To TheString.Length
                sCurrPos = InStr(AllowedChars, Mid(LCase(TheString), x + StartPoint, 1), CompareMethod.Binary)
                If sCurrPos = 0 Then
                    Exit For
                Else
                    iMinPos = x + StartPoint + 1
                End If
            Next
        Catch ex As Exception
            ReportError(ex)
        End Try

        Return iMinPos
    End Function

    ''' <summary>
    ''' Drops the first StartPoint-1 characters, then returns the first run of letters, digits,
    ''' space and the listed punctuation, keeping the original case; for "##Ab1!x", x1 = 3 and x2 =
    ''' 6, so Mid returns "Ab1".
    ''' </summary>
    Friend Function StripReadableString(ByVal stIn As String, Optional ByVal StartPoint As Integer = 1) As String
        Dim stRet As String = stIn
        Dim x1 As Integer
        Dim x2 As Integer

        If StartPoint > 1 Then
            ' Math.Min keeps Remove inside the string, so StartPoint 8 on a five-character string
            ' just empties it.
            stRet = stRet.Remove(0, Math.Min(StartPoint - 1, stRet.Length))
        End If

        Try
            Dim vChar() As Char = "`'1234567890-=_+qwertyuiopasdfghjklzxcvbnm,. ".ToCharArray
            x1 = _GetFirstOccuranceOfChar(stRet, New String(vChar))
            x2 = _GetLastOccuranceOfChar(stRet, x1, New String(vChar))
            ' When no allowed character exists, x1 is -1, Mid throws, the catch logs, and the text
            ' as it stood before this line is returned.
            stRet = Mid(stRet, x1, x2 - x1)
        Catch ex As Exception
            ReportError(ex)
        End Try

        Return stRet
    End Function

    ''' <summary>
    ''' Each probe thread runs this and walks the whole array, testing every entry it manages to
    ''' claim, so the threads divide the machines among themselves.
    ''' </summary>
    Private Sub _TestMachinePort()
        Dim MBL As New MasterBrowseList(MyLogger)
        Dim b As Boolean
        Dim iCount As Integer = 0
        Dim sStringRet As String = ""
        Try
            While iCount < Machines.Length
                Dim bTake As Boolean
                SyncLock _MachineLock
                    bTake = (Machines(iCount).Status = 0)
                    If bTake Then Machines(iCount).Status = -1
                End SyncLock
                ' Only the thread that claimed the entry probes it, on the port the caller stored
                ' in TestedPort.
                If bTake Then
                    'threading...
                    b = MBL.CheckServerPort(Machines(iCount).Name, Machines(iCount).TestedPort, sStringRet)
                    If b Then
                        ' Prefers the first readable run of the banner if it is longer than five
                        ' characters, then the run found after skipping the first seven
                        ' characters, and otherwise keeps the raw banner.
                        If StripReadableString(sStringRet).Length > 5 Then
                            Machines(iCount).Comment = Trim(StripReadableString(sStringRet))
                        ElseIf StripReadableString(sStringRet, 8).Length > 5 Then
                            Machines(iCount).Comment = Trim(StripReadableString(sStringRet, 8))
                        Else
                            Machines(iCount).Comment = sStringRet
                        End If
                        ' Status 1 means the port accepted a connection and 2 means it did not;
                        ' only 1 is reported.
                        Machines(iCount).Status = 1
                    Else
                        Machines(iCount).Status = 2
                    End If
                End If
                iCount += 1
            End While
        Catch ex As Exception
            ReportError(ex)
        End Try

        MBL = Nothing
    End Sub

    ''' <summary>
    ''' Builds a table whose column names match those of the table SMO's EnumAvailableSqlServers
    ''' returns, so either source can fill DT_Servers; only Name, Server and Version are filled
    ''' here.
    ''' </summary>
    Public Function GetMySQLServerList(ByVal Port As Integer) As DataTable
        Dim DT As New DataTable("Servers")
        Dim MBL As New MasterBrowseList(MyLogger)
        Dim DRow As DataRow
        Dim r1 As Boolean = False
        Dim iCount As Integer
        Dim s2 As Stopwatch
        Dim ThreadArray() As System.Threading.Thread

        Try
            DT.Columns.Add(New DataColumn("Name", Type.GetType("System.String")))
            DT.Columns.Add(New DataColumn("Server", Type.GetType("System.String")))
            DT.Columns.Add(New DataColumn("Instance", Type.GetType("System.String")))
            DT.Columns.Add(New DataColumn("IsClustered", Type.GetType("System.String")))
            DT.Columns.Add(New DataColumn("Version", Type.GetType("System.String")))
            DT.Columns.Add(New DataColumn("IsLocal", Type.GetType("System.String")))

            DT.Rows.Clear()
            r1 = False
            DRow = Nothing


            Machines = MBL.GetMasterBrowseList
            ' One thread per machine; an empty browse list gives a zero-length array and the loop
            ' starts nothing.
            ReDim ThreadArray(Machines.Length - 1)

            iCount = 0
            For iCount = 0 To Machines.Length - 1
                Machines(iCount).TestedPort = Port
                ThreadArray(iCount) = New System.Threading.Thread(AddressOf _TestMachinePort)
                ThreadArray(iCount).Start()
            Next

            s2 = New Stopwatch
            s2.Start()
            ' Waits eight seconds without joining the threads, so entries still being tested
            ' (Status -1) or never claimed are left out of the table.
            Do
            Loop Until s2.Elapsed.Seconds >= 8

            s2.Stop()

            For iCount = 0 To Machines.Length - 1
                If Machines(iCount).Status = 1 Then
                    DRow = DT.NewRow
                    DRow("Name") = Machines(iCount).Name
                    DRow("Server") = Machines(iCount).Comment

                    ' With no banner text, the version reported by the browse list is shown
                    ' instead, e.g. "5.2".
                    If Machines(iCount).Comment = "" Then
                        DRow("Version") = CStr(Machines(iCount).VersionMajor) & "." & CStr(Machines(iCount).VersionMinor)
                    Else
                        DRow("Version") = Machines(iCount).Comment
                    End If

                    DT.Rows.Add(DRow)
                End If
                ' Only drops the reference; the thread itself is neither joined nor stopped.
                ThreadArray(iCount) = Nothing
            Next
        Catch ex As Exception
            ReportError(ex)
        End Try

        MBL = Nothing
        Return DT
    End Function


    ''' <summary>
    ''' Enumerates only while DT_Servers is Nothing; any exception is logged with this method's name
    ''' and leaves DT_Servers as it was.
    ''' </summary>
    Public Sub GetServersInNetwork(Optional ByVal bClearExisting As Boolean = False)
        Try
            If bClearExisting Then
                DT_Servers = Nothing
            End If

            Dim App1 As New Smo.SmoApplication()

            If DT_Servers Is Nothing Then

                ' Server_Type picks the source; any other type leaves DT_Servers as Nothing.
                If prp_ConnectionSettings.Server_Type = GalteZa.SQLLibConnectionSettings.Server_Type_Enum.Server_Type_SQLServer Then
                    DT_Servers = Smo.SmoApplication.EnumAvailableSqlServers
                ElseIf prp_ConnectionSettings.Server_Type = GalteZa.SQLLibConnectionSettings.Server_Type_Enum.Server_Type_MySQL Then
                    ' 3306 is MySQL's default port.
                    DT_Servers = GetMySQLServerList(3306)
                End If
            End If

            App1 = Nothing

        Catch ex As Exception
            ReportError(ex, "GetServersInNetwork")
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread; IsReady becomes True even if enumeration failed, because
    ''' GetServersInNetwork catches its own errors.
    ''' </summary>
    Private Sub Thread_ServerList_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Thread_ServerList.DoWork
        _WriteToLog("Finding SQL Servers on the network", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Verbose)
        GetServersInNetwork(True)
        _WriteToLog("Finding SQL Servers on the network - Done", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Verbose)
        IsReady = True
    End Sub

    ''' <summary>
    ''' Enumeration starts at once and reads ConnectionSettings.Server_Type when the worker runs, so
    ''' ServerListRefresh is how to scan again after the settings change.
    ''' </summary>
    Public Sub New()
        prp_ConnectionSettings = New GalteZa.SQLLibConnectionSettings
        MyLogger = New GalteZa.DLLogger
        Thread_ServerList.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Stores the exception in LastException as well as logging it, so callers can inspect the
    ''' latest failure after a method returns normally.
    ''' </summary>
    Private Sub ReportError(ByVal ex As Exception, Optional ByVal MoreInfo As String = "", Optional ByVal Severity As GalteZa.DLLogger.LogSeverity_Enum = GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error)
        _WriteToLog(CStr(Now) & " - " & ex.Message & " [source:DLSQLAuthDialog] " & MoreInfo, Severity)
        _LastException = ex
    End Sub

    ''' <summary>
    ''' Returns the resulting status and also stores it in ConnectionStatus.
    ''' </summary>
    Public Function ConnectionValidate() As GalteZa.SqlLib.Connection_Status_Enum
        Dim S As GalteZa.SqlLib = _SqllibConnection, _
            sw As Stopwatch

        Try
            S.Settings = Me.ConnectionSettings
            System.Windows.Forms.Application.DoEvents()

            sw = New Stopwatch
            sw.Start()

            _ConnectionStatus = S.ValidateConnectionStatusAsync
            ' An Unknown result that came back in under two seconds is tried once more; a slower
            ' Unknown is kept.
            If _ConnectionStatus = GalteZa.SqlLib.Connection_Status_Enum.Connection_Status_Unknown And sw.Elapsed.Seconds < 2 Then
                MyLogger.WriteToLog("[SQLAuthDialog]: Retrying Server Connection", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Warning, "")
                _ConnectionStatus = S.ValidateConnectionStatusAsync
            End If
            ' The connection string is recorded whatever status came back.
            _LastConnectionString = S.ConnectionString


            System.Windows.Forms.Application.DoEvents()
            ' The event is raised on the calling thread before the status is returned.
            RaiseEvent ConnectionTestStatusChanged(_ConnectionStatus)
        Catch ex As Exception
            ReportError(ex)
        Finally
        End Try

        Return _ConnectionStatus
    End Function

    ''' <summary>
    ''' Falls back to the console when no logger object is set.
    ''' </summary>
    Private Sub _WriteToLog(ByVal msg As String, Optional ByVal severity As GalteZa.DLLogger.LogSeverity_Enum = GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Information)
        If MyLogger IsNot Nothing Then
            MyLogger.WriteToLog(msg, severity, "")
        Else
            System.Console.WriteLine(msg)
        End If
    End Sub


    ''' <summary>
    ''' Maps the protocol captions to the enum; any other text, including a different letter case,
    ''' gives adProtocolDefault.
    ''' </summary>
    Public Shared Function _ProtocolTextToEnum(ByVal sProtocolText As String) As GalteZa.SQLLibConnectionSettings.Server_Protocol_Enum
        Dim ConnProto As GalteZa.SQLLibConnectionSettings.Server_Protocol_Enum = GalteZa.SQLLibConnectionSettings.Server_Protocol_Enum.adProtocolDefault
        Select Case sProtocolText
            Case "Default"
                ConnProto = GalteZa.SQLLibConnectionSettings.Server_Protocol_Enum.adProtocolDefault
            Case "TCP/IP"
                ConnProto = GalteZa.SQLLibConnectionSettings.Server_Protocol_Enum.adProtocolTCPIP
            Case "Named Pipes"
                ConnProto = GalteZa.SQLLibConnectionSettings.Server_Protocol_Enum.adProtocolNamedPipes
            Case "Shared Memory"
                ConnProto = GalteZa.SQLLibConnectionSettings.Server_Protocol_Enum.adProtocolSharedMemory
        End Select

        Return ConnProto
    End Function

    ''' <summary>
    ''' Only one enumeration runs at a time; while the worker is busy the user gets a message
    ''' instead.
    ''' </summary>
    Public Sub ServerListRefresh()
        If Thread_ServerList.IsBusy = False Then
            IsReady = False
            Thread_ServerList.RunWorkerAsync()
            fillDomainServersList(ServerList_ListView, True)
        Else
            MsgBox("Cannot refresh at this time, please try again later.", MsgBoxStyle.Exclamation)
        End If
    End Sub
End Class
