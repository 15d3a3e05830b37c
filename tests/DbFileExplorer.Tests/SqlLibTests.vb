''' <summary>
''' Exercises SqlLib's log-on result codes. One test targets port 1 with nothing listening and
''' expects neither Online nor the untouched Init status; the fixture-backed class logs on with
''' working credentials, reads the version string and database list and fetches the newest 100 rows
''' of a table. A wrong password must come back as the invalid username-or-password status, with SQL
''' Server's login-failed error number 18456 kept in LastException.
''' </summary>
Public Class SqlLibTests

    <Fact>
    Public Sub LogOnToPortWithoutServerIsReportedOffline()
        Dim lib1 As New SqlLib()
        With lib1.Settings
            .Server_Address = "127.0.0.1,1"
            .Authentication_Type = SQLLibConnectionSettings.Authentication_Type_Enum.Authentication_Type_SQL
            .Username = "nobody"
            .Password = "none"
            ' A three-second timeout keeps the failed attempt short.
            .ConnectionTimeout = 3
        End With
        Dim status = lib1.ValidateConnectionStatus()
        Assert.NotEqual(SqlLib.Connection_Status_Enum.Connection_Status_Online, status)
        Assert.NotEqual(SqlLib.Connection_Status_Enum.Connection_Status_Init, status)
    End Sub

End Class

''' <summary>
''' SqlLib's log-on to the SQL Server stand-in with SQL authentication.
''' </summary>
Public Class StandInLogOnTests
    Implements IClassFixture(Of StandInServer)

    Private ReadOnly _server As StandInServer

    Public Sub New(ByVal server As StandInServer)
        _server = server
    End Sub

    <Fact>
    Public Sub LogsOnAndReadsTheVersionTheDatabasesAndATablesRows()
        Dim sql As SqlLib = _server.NewSqlLib("SalesDb")
        Assert.Equal(SqlLib.Connection_Status_Enum.Connection_Status_Online, sql.ValidateConnectionStatus())
        Assert.Equal("SQL Server 2012 SP4 64 Bit Standard Edition (11.0.7001.0)", sql.SQLServerVersionString)
        Dim names = sql.GetDatabasesList(True, False).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToList()
        Assert.Contains("SalesDb", names)
        Assert.Contains("HRDb", names)

        Dim count As Integer = CInt(sql.ExecuteCommand_GetSingleResult("SELECT COUNT(*) FROM [OrderLines]"))
        ' Over 100 rows makes TOP 100 a strict subset.
        Assert.True(count > 100)
        Dim top As DataTable = sql.OpenDataTable("SELECT TOP 100 * FROM [OrderLines] ORDER BY [OrderLineID] DESC", "")
        Assert.Equal(100, top.Rows.Count)
        ' The highest OrderLineID equals the row count, so ids run without gaps from 1.
        Assert.Equal(count, CInt(top.Rows(0)("OrderLineID")))
    End Sub

    <Fact>
    Public Sub WrongPasswordIsRefusedWithTheLogOnError()
        Dim sql As SqlLib = _server.NewSqlLib("master", _server.Login, "not-the-password")
        Assert.Equal(SqlLib.Connection_Status_Enum.Connection_Status_AuthenticationFailed_InvalidUsernamePassword, sql.ValidateConnectionStatus())
        Assert.Equal(18456, CType(sql.LastException, SqlClient.SqlException).Number)
    End Sub

End Class
