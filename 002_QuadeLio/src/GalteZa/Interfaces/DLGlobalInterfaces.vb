Namespace GalteZa.Interfaces
''' <summary>
''' The shapes in which the server repository hands out its items: a server (SQLLibConnectionSettings
''' implements it) and a group (DLRepositoryGroup).
''' </summary>
Public Class DLGlobalInterfaces

    Public Interface IRepositoryServer
        ReadOnly Property serverAddress As String
        ReadOnly Property serverPort As Integer
        ReadOnly Property serverType As SQLLibConnectionSettings.Server_Type_Enum
        ReadOnly Property username As String
        ReadOnly Property password As String
        ReadOnly Property defaultDatabase As String
        ReadOnly Property AuthenticationType As SQLLibConnectionSettings.Authentication_Type_Enum
        ReadOnly Property Encrypt As Boolean
    End Interface

    Public Interface IRepositoryGroup
        ReadOnly Property groupName As String
        ReadOnly Property groupGuid As Guid
    End Interface

End Class
End Namespace
