Namespace GalteZa
''' <summary>
''' A server of the repository, as DLRepositoryCollection.serverLoad hands it out, under the
''' interface's names.
''' </summary>
Partial Public Class SQLLibConnectionSettings
    Implements Interfaces.DLGlobalInterfaces.IRepositoryServer

    ''' <summary>
    ''' These implementations are private, so they can be reached only through an IRepositoryServer
    ''' reference. Each one returns the class's own property on every call, so the interface shows
    ''' the current values.
    ''' </summary>
    Private ReadOnly Property IRepositoryServer_serverAddress As String Implements Interfaces.DLGlobalInterfaces.IRepositoryServer.serverAddress
        Get
            Return Server_Address
        End Get
    End Property

    Private ReadOnly Property IRepositoryServer_serverPort As Integer Implements Interfaces.DLGlobalInterfaces.IRepositoryServer.serverPort
        Get
            Return Server_Port
        End Get
    End Property

    Private ReadOnly Property IRepositoryServer_serverType As Server_Type_Enum Implements Interfaces.DLGlobalInterfaces.IRepositoryServer.serverType
        Get
            Return Server_Type
        End Get
    End Property

    Private ReadOnly Property IRepositoryServer_username As String Implements Interfaces.DLGlobalInterfaces.IRepositoryServer.username
        Get
            Return Username
        End Get
    End Property

    Private ReadOnly Property IRepositoryServer_password As String Implements Interfaces.DLGlobalInterfaces.IRepositoryServer.password
        Get
            Return Password
        End Get
    End Property

    ''' <summary>
    ''' defaultDatabase maps to Database, the only name here that differs by more than case and
    ''' underscores.
    ''' </summary>
    Private ReadOnly Property IRepositoryServer_defaultDatabase As String Implements Interfaces.DLGlobalInterfaces.IRepositoryServer.defaultDatabase
        Get
            Return Database
        End Get
    End Property

    Private ReadOnly Property IRepositoryServer_AuthenticationType As Authentication_Type_Enum Implements Interfaces.DLGlobalInterfaces.IRepositoryServer.AuthenticationType
        Get
            Return Authentication_Type
        End Get
    End Property

    Private ReadOnly Property IRepositoryServer_Encrypt As Boolean Implements Interfaces.DLGlobalInterfaces.IRepositoryServer.Encrypt
        Get
            ' Encrypt here names the class's own member rather than this property, which is named
            ' IRepositoryServer_Encrypt, so the getter does not call itself.
            Return Encrypt
        End Get
    End Property
End Class
End Namespace
