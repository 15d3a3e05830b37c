Namespace GalteZa
''' <summary>
''' Asks many servers the same question at once: one SqlLib a server (SQLLibCollection), each on
''' its own thread; the answers come back as a DataTable, one row a server, with the columns
''' ServerAddress, ConnectionStatus and the answer.
''' </summary>
Public Class SQLLibMultiplier
    Public Property LoggerObject As DLLogger
    Public Property SQLLibCollection As New List(Of SqlLib)
    Private ReadOnly _Threads As New List(Of Threading.Thread)

    Public Sub New(ByVal loggerObject As DLLogger)
        Me.LoggerObject = loggerObject
    End Sub

    ''' <summary>
    ''' Column Status: "Online", or the text of the failure (a refused login says "Login failed ...").
    ''' </summary>
    Public Function ValidateConnectionStatus() As DataTable
        Return RunOnAll("Status", Function(s)
                                      s.ValidateConnectionStatus()
                                      Return s.LastConnectionStatusString
                                  End Function)
    End Function

    ''' <summary>
    ''' Column VersionString: the version and edition; with validateConnectionFirst, "" for a
    ''' server that does not answer, without waiting for the version query.
    ''' </summary>
    Public Function getSQLServerVersion(ByVal validateConnectionFirst As Boolean) As DataTable
        Return RunOnAll("VersionString", Function(s) If(validateConnectionFirst AndAlso s.ValidateConnectionStatus() <> SqlLib.Connection_Status_Enum.Connection_Status_Online, "", s.SQLServerVersionString))
    End Function

    ''' <summary>
    ''' Stops the threads still asking; their servers get no row.
    ''' </summary>
    Public Sub CancelAllThreads()
        SyncLock _Threads
            For Each th In _Threads
                If th.IsAlive Then th.Abort()
            Next
        End SyncLock
    End Sub

    Private Function RunOnAll(ByVal answerColumn As String, ByVal answer As Func(Of SqlLib, String)) As DataTable
        Dim dt As New DataTable("SQLLibMultiplier")
        dt.Columns.Add("ServerAddress")
        dt.Columns.Add("ConnectionStatus", GetType(SqlLib.Connection_Status_Enum))
        dt.Columns.Add(answerColumn)
        Dim started As New List(Of Threading.Thread)
        For Each s In SQLLibCollection.ToArray
            ' Building the connection string here loads SqlLib's shared settings on this thread:
            ' Mono's settings classes fail when several threads load them at once.
            Dim unused As String = s.ConnectionString
            Dim th As New Threading.Thread(Sub()
                                               Try
                                                   Dim value As String = answer(s)
                                                   SyncLock dt
                                                       dt.Rows.Add(s.Settings.Server_Address, s.CurrentConnectionStatus, If(value, ""))
                                                   End SyncLock
                                               Catch ex As Threading.ThreadAbortException
                                               Catch ex As Exception
                                                   If LoggerObject IsNot Nothing Then LoggerObject.ReportError(ex, "SQLLibMultiplier " & s.Settings.Server_Address)
                                               End Try
                                           End Sub)
            th.IsBackground = True
            SyncLock _Threads
                _Threads.Add(th)
            End SyncLock
            started.Add(th)
            th.Start()
        Next
        For Each th In started
            th.Join()
        Next
        SyncLock _Threads
            _Threads.RemoveAll(Function(th) started.Contains(th))
        End SyncLock
        Return dt
    End Function
End Class
End Namespace
