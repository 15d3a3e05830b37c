' Lists machines on the network through the Windows NetServerEnum API and probes TCP ports on
' them. GetMasterBrowseList asks NetServerEnum for level-101 records of workstations and servers
' and copies each unmanaged SERVER_INFO_101 entry into a managed MACHINE. It frees the native
' buffer afterwards. CheckServerPort resolves a host, connects with TcpClient, and returns as text
' any bytes the server has already sent. The TestedPort and Status fields of MACHINE are left for
' callers that coordinate probing threads. Failures in CheckServerPort are logged through the
' injected logger or the default one.
Imports System.Runtime.InteropServices

Public Class MasterBrowseList

    ''' <summary>
    ''' Kept unless the constructor receives a non-null logger.
    ''' </summary>
    Private MyLogger As New GalteZa.DLLogger

    Public Property LoggerObject() As GalteZa.DLLogger
        Get
            Return MyLogger
        End Get
        Set(ByVal value As GalteZa.DLLogger)
            MyLogger = value
        End Set
    End Property


    ''' <summary>
    ''' Field order and types must match the native level-101 record so PtrToStructure reads it
    ''' correctly; Name and Comment point to Unicode strings inside the API buffer and are valid
    ''' only until NetApiBufferFree.
    ''' </summary>
    Private Structure SERVER_INFO_101

        Public PlatformID As Integer
        Public Name As IntPtr
        Public VersionMajor As Integer
        Public VersionMinor As Integer
        Public Type As Integer
        Public Comment As IntPtr

    End Structure


    ''' <summary>
    ''' Managed copy of one enumerated machine, holding strings copied out of the native buffer.
    ''' </summary>
    Public Structure MACHINE

        Public Platform As MACHINEPLATFORM
        Public Name As String
        Public VersionMajor As Integer
        Public VersionMinor As Integer
        Public TypeBits As MACHINETYPE
        Public Comment As String

        ''' <summary>
        ''' Set by the caller before probing; GetMasterBrowseList leaves it at 0.
        ''' </summary>
        Public TestedPort As Integer

        ''' <summary>
        ''' 0 = UNTESTED -1 = TESTING 1 = PASSED 2 = FAILED
        ''' </summary>
        Public Status As Integer

    End Structure

    ''' <summary>
    ''' Bit flags mirroring the SV_TYPE_* constants below; TypeBits can hold several of them ORed
    ''' together.
    ''' </summary>
    Enum MACHINETYPE
        Workstation = &H1 '            NT - 1 SV_TYPE_WORKSTATION
        Server = &H2 '                  NT - 2 SV_TYPE_SERVER
        SQLServer = &H4 '               NT - 3 SV_TYPE_SQLSERVER
        DomainController = &H8 '        NT   SV_TYPE_DOMAIN_CTRL
        BackupDomainController = &H10 ' NT   SV_TYPE_DOMAIN_BAKCTRL
        TimeSource = &H20 '             NT   SV_TYPE_TIME_SOURCE
        AppleFileProtocolServer = &H40 ' NT   SV_TYPE_AFP
        NovellServer = &H80 '           NT   SV_TYPE_NOVELL
        DomainMember = &H100 '          NT   SV_TYPE_DOMAIN_MEMBER
        PrintServer = &H200 '           NT   SV_TYPE_PRINTQ_SERVER
        DialinServer = &H400 '          NT   SV_TYPE_DIALIN_SERVER
        UnixOrXenix = &H800 '           NT   SV_ TYPE_SERVER_UNIX
        NT_2K_XP = &H1000 ' (see above) NT   SV_TYPE_NT
        WinForWorkgroups = &H2000 '     NT   SV_TYPE_WFW
        ServerFilePrintForNetware = &H4000 ' NT SV_TYPE_SERVER_MFPN
        ServerNT = &H8000 '             NT   SV_TYPE_SERVER_NT
        PotentialBrowser = &H10000 '    NT   SV_TYPE_POTENTIAL_BROWSER
        BackupBrowser = &H20000 '       NT   SV_TYPE_ BACKUP_BROWSER
        MasterBrowser = &H40000 '       NT   SV_TYPE_MASTER_BROWSER
        DomainMaster = &H80000 '        NT   SV_TYPE_DOMAIN_MASTER
        ServerOSF = &H100000 '          NT   SV_TYPE_SERVER_OSF
        ServerVMS = &H200000 '          NT   SV_TYPE_SERVER_VMS
        Windows95OrHigher = &H400000 '  NT   SV_TYPE_WINDOWS MK
        DFSRoot = &H800000 '            NT   SV_TYPE_DFS
        ClusterNode = &H1000000 ' WinNT SV_TYPE_CLUSTER_NT
        TerminalServer = &H2000000 '    NT   SV_TYPE_TERMINALSERVER
        ClusterVirtualServer = &H4000000

        '        -- SV_TYPE_CLUSTER_VS_NT           0x04000000
        '        -- SV_TYPE_DCE                     0x10000000
        '        -- SV_TYPE_ALTERNATE_XPORT         0x20000000
        '        -- SV_TYPE_LOCAL_LIST_ONLY         0x40000000
        '        -- SV_TYPE_DOMAIN_ENUM             0x80000000

    End Enum

    ''' <summary>
    ''' PlatformID is cast straight into this enum, so values not listed here are kept as plain
    ''' numbers.
    ''' </summary>
    Enum MACHINEPLATFORM
        DOS = 300
        OS2 = 400
        NT_2K_XP = 500
        OSF = 600
        VMS = 700
    End Enum

    ''' <summary>
    ''' Auto marshaling uses the Unicode entry point on Windows NT-based systems, which matches the
    ''' PtrToStringUni calls; Domain is passed as a raw pointer.
    ''' </summary>
    Private Declare Auto Function NetServerEnum Lib "netapi32.dll" (ByVal nullptr As Integer, ByVal Level As Integer, ByRef BufPtr As IntPtr, ByVal BufMaxLen As Integer, ByRef EntriesRead As Integer, ByRef TotalEntries As Integer, ByVal ServerType As Integer, ByVal Domain As IntPtr, ByVal ResumeHandle As Integer) As Integer
    Private Declare Auto Function NetApiBufferFree Lib "netapi32.dll" (ByVal bufptr As IntPtr) As Integer

    ''' <summary>
    ''' -1 lets the API allocate a buffer big enough for every entry in one call.
    ''' </summary>
    Const MAX_PREFERRED_LENGTH As Integer = -1
    Const NERR_SUCCESS As Long = 0 '&H0
    Const ERROR_MORE_DATA As Long = 234 '&HEA

    Const SV_TYPE_WORKSTATION As Long = &H1
    Const SV_TYPE_SERVER As Long = &H2
    Const SV_TYPE_SQLSERVER As Long = &H4
    Const SV_TYPE_DOMAIN_CTRL As Long = &H8
    Const SV_TYPE_DOMAIN_BAKCTRL As Long = &H10
    Const SV_TYPE_TIME_SOURCE As Long = &H20
    Const SV_TYPE_AFP As Long = &H40
    Const SV_TYPE_NOVELL As Long = &H80
    Const SV_TYPE_DOMAIN_MEMBER As Long = &H100

    Const SV_TYPE_PRINTQ_SERVER As Long = &H200
    Const SV_TYPE_DIALIN_SERVER As Long = &H400
    Const SV_TYPE_XENIX_SERVER As Long = &H800
    Const SV_TYPE_SERVER_UNIX As Long = SV_TYPE_XENIX_SERVER
    Const SV_TYPE_NT As Long = &H1000
    Const SV_TYPE_WFW As Long = &H2000
    Const SV_TYPE_SERVER_MFPN As Long = &H4000
    Const SV_TYPE_SERVER_NT As Long = &H8000
    Const SV_TYPE_POTENTIAL_BROWSER As Long = &H10000
    Const SV_TYPE_BACKUP_BROWSER As Long = &H20000
    Const SV_TYPE_MASTER_BROWSER As Long = &H40000
    Const SV_TYPE_DOMAIN_MASTER As Long = &H80000
    Const SV_TYPE_SERVER_OSF As Long = &H100000
    Const SV_TYPE_SERVER_VMS As Long = &H200000

    Const SV_TYPE_WINDOWS As Long = &H400000
    Const SV_TYPE_DFS As Long = &H800000
    Const SV_TYPE_CLUSTER_NT As Long = &H1000000
    Const SV_TYPE_TERMINALSERVER As Long = &H2000000
    Const SV_TYPE_DCE As Long = &H10000000
    Const SV_TYPE_ALTERNATE_XPORT As Long = &H20000000
    Const SV_TYPE_LOCAL_LIST_ONLY As Long = &H40000000
    Const SV_TYPE_DOMAIN_ENUM As Long = &H80000000

    Const SV_TYPE_ALL As Long = &HFFFFFFFF
    ''' <summary>
    ''' Keeps the low four bits of the major version, e.g. &amp;H15 becomes 5.
    ''' </summary>
    Const MAJOR_VERSION_MASK As Long = &HF

    Public Function GetMasterBrowseList() As MACHINE()

        ' A Nothing domain becomes a null pointer, which the API treats as the primary domain.
        Return GetMasterBrowseList(Nothing)

    End Function

    Public Function GetMasterBrowseList(ByVal Domain As String) As MACHINE()

        Dim list As New ArrayList
        Dim bufptr As New IntPtr
        Dim svInfo As SERVER_INFO_101
        Dim entriesread As Integer
        Dim totalentries As Integer
        Dim ret As Integer
        Dim sz As Integer = Marshal.SizeOf(svInfo)
        ' Asks only for machines flagged as workstation or server.
        Dim st As Integer = SV_TYPE_WORKSTATION Or SV_TYPE_SERVER

        'Get the machines in the specified domain
        Dim vbDomain As IntPtr
        Dim ptrMachine As IntPtr

        ' In VB, Nothing = "" is True, so both a null and an empty domain take the null-pointer
        ' branch.
        If Domain Is Nothing Or Domain = "" Then
            vbDomain = New IntPtr(0)
        Else
            ' The BSTR is only needed for the call and is freed right after it.
            vbDomain = Marshal.StringToBSTR(Domain + vbNullChar)
        End If

        ret = NetServerEnum(0, 101, bufptr, MAX_PREFERRED_LENGTH, entriesread, totalentries, st, vbDomain, 0)
        Marshal.FreeBSTR(vbDomain)
        Try
            If ret = NERR_SUCCESS Then
                For i As Integer = 0 To entriesread - 1
                    ' Entries sit back to back, so entry i starts sz * i bytes past bufptr; with
                    ' sz = 40 the third entry starts at bufptr + 80.
                    ptrMachine = New IntPtr(bufptr.ToInt64 + sz * i)
                    svInfo = CType(Marshal.PtrToStructure(ptrMachine, GetType(SERVER_INFO_101)), SERVER_INFO_101)
                    Dim ThisMachine As MACHINE
                    ' Strings are copied here because the buffer they point into is freed in the
                    ' Finally block.
                    ThisMachine.Name = Marshal.PtrToStringUni(svInfo.Name)
                    ThisMachine.Comment = Marshal.PtrToStringUni(svInfo.Comment)
                    ThisMachine.Platform = svInfo.PlatformID
                    ThisMachine.TypeBits = svInfo.Type
                    ThisMachine.VersionMajor = svInfo.VersionMajor And MAJOR_VERSION_MASK
                    ThisMachine.VersionMinor = svInfo.VersionMinor
                    list.Add(ThisMachine)
                Next
            End If
        Catch ex As Exception
            Throw ex
        Finally
            ' Frees the API buffer even when reading an entry throws.
            NetApiBufferFree(bufptr)
        End Try

        ' Returns an empty array when the call failed or found no machines.
        Return list.ToArray(GetType(MACHINE))

    End Function

    ''' <summary>
    ''' Keeps bytes 1 to 254 and maps each through Chr, so {72, 0, 105, 255} becomes "Hi".
    ''' </summary>
    Private Function ByteArrayToString(ByVal b() As Byte) As String

        Dim returnStr As String = ""

        For i As Integer = 0 To b.Length - 1
            If b(i) > 0 And b(i) < 255 Then
                returnStr = returnStr & Chr(b(i))
            End If
        Next

        Return returnStr
    End Function

    ''' <summary>
    ''' Checks that a given server Addr has the given port open
    ''' </summary>
    Public Function CheckServerPort(ByVal ServerAddr As String, ByVal Port As Integer, Optional ByRef ReturnStream As String = "") As Boolean
        Dim bRet As Boolean = False


        Dim TCPClient As New Net.Sockets.TcpClient
        Try

            'get IP address of the server
            Dim ip As Net.IPAddress = Nothing
            ' A literal IP address skips the DNS lookup.
            If Not Net.IPAddress.TryParse(ServerAddr, ip) Then
                Dim hostinfo As Net.IPHostEntry = Net.Dns.GetHostEntry(ServerAddr)
                If hostinfo.AddressList.Length = 0 Then
                    ' Parse on a host name throws here, which the catch turns into a False result.
                    ip = Net.IPAddress.Parse(ServerAddr) 'to address
                Else
                    ' With several addresses, the last one in the list is used.
                    ip = hostinfo.AddressList(hostinfo.AddressList.Length - 1)
                End If
            End If

            ' Values are milliseconds and apply to send and receive, not to Connect.
            TCPClient.SendTimeout = 2
            TCPClient.ReceiveTimeout = 2
            'try connecting
            TCPClient.Connect(ip, Port)
            Dim myNetworkStream As Net.Sockets.NetworkStream
            myNetworkStream = TCPClient.GetStream()
            ' Reads only data already waiting after connecting; if nothing has arrived,
            ' ReturnStream keeps the caller's value.
            If myNetworkStream.CanRead And myNetworkStream.DataAvailable Then
                ' Bound 1024 gives 1025 bytes.
                Dim Myreadbuffer(1024) As Byte
                Dim numberOfBytesRead As Integer = 0
                numberOfBytesRead = myNetworkStream.Read(Myreadbuffer, 0, Myreadbuffer.Length)
                If numberOfBytesRead < 1024 Then
                    ' Leaves numberOfBytesRead + 1 elements; the extra trailing zero is dropped by
                    ' ByteArrayToString.
                    ReDim Preserve Myreadbuffer(numberOfBytesRead)
                End If
                ReturnStream = ByteArrayToString(Myreadbuffer)
            End If


            TCPClient.Close()
            TCPClient = Nothing

            ' Success means only that the connection opened; the banner may be empty.
            bRet = True
            Console.WriteLine("Server OK For: " & ServerAddr)
        Catch ex As Exception
            ReportError(ex, "MBL.CheckServerPort", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Warning)
            bRet = False
        Finally
            ' On success TCPClient is already Nothing, so this close runs only after a failure.
            If TCPClient IsNot Nothing Then
                TCPClient.Close()
            End If
            TCPClient = Nothing
        End Try

        Return bRet

    End Function
    
    Private Sub _WriteToLog(ByVal msg As String, Optional ByVal severity As GalteZa.DLLogger.LogSeverity_Enum = GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Information)
        If MyLogger IsNot Nothing Then
            MyLogger.WriteToLog(msg, severity, "")
        Else
            Console.WriteLine(msg)
        End If
    End Sub

    Private Sub ReportError(ByVal ex As Exception, Optional ByVal MoreInfo As String = "", Optional ByVal Severity As GalteZa.DLLogger.LogSeverity_Enum = GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error)
        _WriteToLog(CStr(Now) & " - " & ex.Message & " [source:DLSQLAuthDialog] " & MoreInfo, Severity)
    End Sub

    ''' <summary>
    ''' A Nothing logger keeps the default DLLogger created at the field.
    ''' </summary>
    Public Sub New(ByVal loggerObject As GalteZa.DLLogger)
        If loggerObject IsNot Nothing Then
            MyLogger = loggerObject
        End If
    End Sub

End Class
