Public Class SqlLibTests

    <Fact>
    Public Sub LogOnToPortWithoutServerIsReportedOffline()
        Dim lib1 As New SqlLib()
        With lib1.Settings
            .Server_Address = "127.0.0.1,1"
            .Authentication_Type = SQLLibConnectionSettings.Authentication_Type_Enum.Authentication_Type_SQL
            .Username = "nobody"
            .Password = "none"
            .ConnectionTimeout = 3
        End With
        Dim status = lib1.ValidateConnectionStatus()
        Assert.NotEqual(SqlLib.Connection_Status_Enum.Connection_Status_Online, status)
        Assert.NotEqual(SqlLib.Connection_Status_Enum.Connection_Status_Init, status)
    End Sub

End Class
