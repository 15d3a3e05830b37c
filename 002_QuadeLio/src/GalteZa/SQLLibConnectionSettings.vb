Namespace GalteZa
Public Class SQLLibConnectionSettings
    Implements ICloneable

    ''' <summary>
    ''' Each member has an explicit number, so the order of declaration does not matter; for
    ''' example, Server_Type_Oracle is 4 even though it is listed after Server_Type_MSAccess at 5.
    ''' </summary>
    Public Enum Server_Type_Enum
        Server_Type_SQLServer = 1
        Server_Type_MySQL = 2
        Server_Type_PostgreSQL = 3
        Server_Type_MSAccess = 5
        Server_Type_SQLServer_OLAP = 11
        Server_Type_Oracle = 4
        Server_Type_MongoDB = 22
        Server_Type_NuoDB = 33
        ' Names the program uses, as aliases of the values above.
        SQL_Server = Server_Type_SQLServer
        DATABASE_ENGINE = Server_Type_SQLServer
    End Enum
    Public Enum Authentication_Type_Enum
        Authentication_Type_Windows = 1
        Authentication_Type_SQL = 2
        ''' <summary>
        ''' Both aliases equal Authentication_Type_SQL, so a test against any of the three names
        ''' matches the same setting.
        ''' </summary>
        Sql_Authentication = Authentication_Type_SQL
        SQL_Server_Authentication = Authentication_Type_SQL
    End Enum
    Public Enum Server_Protocol_Enum
        adProtocolDefault = 0
        adProtocolTCPIP = 1
        adProtocolNamedPipes = 2
        adProtocolSPXIPX = 3
        adProtocolBanyanVines = 4
        adProtocolMultiProtocol = 5
        adProtocolSharedMemory = 6
        ''' <summary>
        ''' TCP_IP and TCPIP are both equal to adProtocolTCPIP (1), so all three names describe one
        ''' protocol.
        ''' </summary>
        TCP_IP = adProtocolTCPIP
        TCPIP = adProtocolTCPIP
    End Enum

    ''' <summary>
    ''' Starts True, so a new instance counts as changed. Setters only ever set it to True; nothing
    ''' in this class resets it to False. The Server_Address and Server_Type setters mark it even
    ''' when the value is unchanged.
    ''' </summary>
    Public Property IsDirty As Boolean = True

    Private _Server_Address As String
    Public Property Server_Address As String
        Get
            Return _Server_Address
        End Get
        Set(value As String)
            _Server_Address = value
            IsDirty = True
        End Set
    End Property

    ''' <summary>
    ''' Defaults to Windows authentication. The Server_Type property below reads _Server_Type, which
    ''' is declared further down the class.
    ''' </summary>
    Private _Authentication_Type As Authentication_Type_Enum = Authentication_Type_Enum.Authentication_Type_Windows
    Public Property Server_Type As Server_Type_Enum

        Get
            Return _Server_Type
        End Get
        Set(value As Server_Type_Enum)
            _Server_Type = value
            IsDirty = True
        End Set
    End Property
    Public Property Authentication_Type As Authentication_Type_Enum
        Get
            Return _Authentication_Type
        End Get
        Set(value As Authentication_Type_Enum)
            ' The empty branch means that assigning the current value leaves IsDirty as it was.
            If _Authentication_Type = value Then
            Else
                _Authentication_Type = value
                IsDirty = True
            End If
        End Set
    End Property

    Private _Username As String = ""
    Public Property Username As String
        Get
            Return _Username
        End Get
        Set(value As String)
            ' VB string comparison treats Nothing as equal to "", so assigning Nothing over ""
            ' changes nothing and leaves IsDirty unchanged.
            If _Username <> value Then
                _Username = value
                IsDirty = True
            End If
        End Set
    End Property


    Private _Password As String = ""
    Public Property Password As String
        Get
            Return _Password
        End Get
        Set(value As String)
            If _Password <> value Then
                _Password = value
                IsDirty = True
            End If
        End Set
    End Property

    Private _Server_Port As Integer
    ''' <summary>
    ''' The server's TCP port; 0 means the default port.
    ''' </summary>
    Public Property Server_Port As Integer
        Get
            Return _Server_Port
        End Get
        Set(value As Integer)
            If _Server_Port <> value Then
                _Server_Port = value
                IsDirty = True
            End If
        End Set
    End Property

    Private _Server_Protocol As Server_Protocol_Enum
    Private _Server_Type As Server_Type_Enum
    Public Property Server_Protocol As Server_Protocol_Enum
        Get
            Return _Server_Protocol
        End Get
        Set(value As Server_Protocol_Enum)
            If _Server_Protocol = value Then
            Else
                _Server_Protocol = value
                IsDirty = True
            End If
        End Set
    End Property

    Private _Use_Mars As Boolean = False
    Public Property Use_Mars As Boolean
        Get
            Return _Use_Mars
        End Get
        Set(value As Boolean)

            ' Changing this value does not touch IsDirty. AsyncConnection also overwrites this
            ' field.
            _Use_Mars = value

        End Set
    End Property
    ''' <summary>
    ''' These auto-properties take no part in IsDirty tracking.
    ''' </summary>
    Public Property useDAC As Boolean = False
    Public Property Encrypt  As Boolean = False

    ''' <summary>
    ''' The defaults are database "master", a connection timeout of 10 and a query timeout of 60. No
    ''' unit is applied here.
    ''' </summary>
    Private _Database As String = "master", _
        _ConnectionTimeout As Integer = 10

    Private _QueryTimeout As Integer = 60
    Public Property ConnectionTimeout() As Integer
        Get
            Return _ConnectionTimeout
        End Get
        Set(ByVal value As Integer)
            ' An equal value exits early, so only a real change marks the settings dirty.
            If _ConnectionTimeout = value Then Exit Property
            _ConnectionTimeout = value
            IsDirty = True

        End Set
    End Property

    Public Property QueryTimeout() As Integer
        Get
            Return _QueryTimeout
        End Get
        Set(ByVal value As Integer)
            If value = _QueryTimeout Then Exit Property

            _QueryTimeout = value
            IsDirty = True

        End Set
    End Property

    Public Sub New()
        MyBase.New()
        ' This goes through the property setter, which sets IsDirty. It was already True from its
        ' initializer.
        Server_Type = Server_Type_Enum.Server_Type_SQLServer

    End Sub

    Public Property Database() As String
        Get
            Return _Database
        End Get
        Set(ByVal value As String)
            If value = _Database Then Exit Property


            _Database = value
            IsDirty = True
        End Set
    End Property
    Private _AsyncConnection As Boolean = True

    Public Property AsyncConnection() As Boolean

        Get
            Return _AsyncConnection
        End Get
        Set(ByVal value As Boolean)

            ' This also writes _Use_Mars, so whichever of the two setters runs last wins. For
            ' example, Use_Mars = True followed by AsyncConnection = False leaves Use_Mars False.
            ' Neither setter marks the settings dirty.
            _AsyncConnection = value
            _Use_Mars = value


        End Set
    End Property

    ''' <summary>
    ''' This writes the backing fields directly and skips the per-property change checks, then sets
    ''' IsDirty once. Port, protocol, timeouts, Use_Mars, useDAC and Encrypt keep their current
    ''' values.
    ''' </summary>
    Public Sub SetAll(ByVal ServerType As Server_Type_Enum, ByVal ServerName As String, ByVal Authentication_Type As Authentication_Type_Enum, ByVal Username As String, ByVal Password As String, ByVal InitialDatabase As String)
        _Server_Type = ServerType
        _Server_Address = ServerName
        _Database = InitialDatabase

        _Authentication_Type = Authentication_Type
        _Username = Username
        _Password = Password
        IsDirty=True

        
    End Sub

    Public Function Clone() As Object Implements System.ICloneable.Clone

        ' This makes a shallow copy that includes the current IsDirty flag. Every field is a value
        ' type or a string, so assigning a property on the copy does not alter the original.
        Return Me.MemberwiseClone

    End Function
End Class
End Namespace
