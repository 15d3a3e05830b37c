Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Data.Odbc
Imports System.Data.OleDb

Namespace GalteZa
Partial Public Class SqlLib
	Inherits System.Exception
#Region "Local variables"
#End Region

	''' <summary>
	''' Built once on first use. Later calls keep the existing table, so new rows must be added
	''' inside this block.
	''' </summary>
	Private Sub Populate_DT_ObjectTypes()
		If DTObjectTypes Is Nothing Then
			' Mirror the public enum list
			DTObjectTypes = New DataTable("ObjectTypes")

			Dim MyColumn_Code As New DataColumn("ObjectCode", Type.GetType("System.String"))
			Dim MyColumn_Name As New DataColumn("ObjectName", Type.GetType("System.String"))
			' Stored as Int64, so readers must convert back to EnumDatabaseObjectInternalType.
			Dim MyColumn_Enum As New DataColumn("ObjectEnum", Type.GetType("System.Int64"))
			Dim MyColumn_Friendly As New DataColumn("FriendlyName", Type.GetType("System.String"))
			Dim MyRow As DataRow

			With DTObjectTypes
				.Columns.Add(MyColumn_Code)
				.Columns.Add(MyColumn_Name)
				.Columns.Add(MyColumn_Enum)
				.Columns.Add(MyColumn_Friendly)

				MyRow = .NewRow
				' Codes follow the SQL Server sys.objects type codes, for example U for user table
				' and P for stored procedure.
				MyRow("ObjectCode") = "AF"
				MyRow("ObjectName") = EnumDatabaseObjectInternalType.AGGREGATE_FUNCTION.ToString
				MyRow("ObjectEnum") = EnumDatabaseObjectInternalType.AGGREGATE_FUNCTION
				MyRow("FriendlyName") = "Aggregate function (CLR)"
				.Rows.Add(MyRow)

				MyRow = .NewRow
				MyRow("ObjectCode") = "C"
				MyRow("ObjectName") = EnumDatabaseObjectInternalType.CHECK_CONSTRAINT.ToString
				MyRow("ObjectEnum") = EnumDatabaseObjectInternalType.CHECK_CONSTRAINT
				MyRow("FriendlyName") = "CHECK constraint"
				.Rows.Add(MyRow)

				MyRow = .NewRow
				MyRow("ObjectCode") = "D"
				MyRow("ObjectName") = EnumDatabaseObjectInternalType.DEFAULT_CONSTRAINT.ToString
				MyRow("ObjectEnum") = EnumDatabaseObjectInternalType.DEFAULT_CONSTRAINT
				MyRow("FriendlyName") = "DEFAULT (constraint or stand-alone)"
				.Rows.Add(MyRow)

				MyRow = .NewRow
				MyRow("ObjectCode") = "TR"
				MyRow("ObjectName") = EnumDatabaseObjectInternalType.SQL_TRIGGER.ToString
				MyRow("ObjectEnum") = EnumDatabaseObjectInternalType.SQL_TRIGGER
				MyRow("FriendlyName") = "SQL DML Trigger"
				.Rows.Add(MyRow)

				MyRow = .NewRow
				MyRow("ObjectCode") = "S"
				MyRow("ObjectName") = EnumDatabaseObjectInternalType.SYSTEM_TABLE.ToString
				MyRow("ObjectEnum") = EnumDatabaseObjectInternalType.SYSTEM_TABLE
				MyRow("FriendlyName") = "Table (system)"
				.Rows.Add(MyRow)

				MyRow = .NewRow
				MyRow("ObjectCode") = "U"
				MyRow("ObjectName") = EnumDatabaseObjectInternalType.USER_TABLE.ToString
				MyRow("ObjectEnum") = EnumDatabaseObjectInternalType.USER_TABLE
				MyRow("FriendlyName") = "Table (user)"
				.Rows.Add(MyRow)

				MyRow = .NewRow
				MyRow("ObjectCode") = "P"
				MyRow("ObjectName") = EnumDatabaseObjectInternalType.SQL_STORED_PROCEDURE.ToString
				MyRow("ObjectEnum") = EnumDatabaseObjectInternalType.SQL_STORED_PROCEDURE
				MyRow("FriendlyName") = "SQL Stored Procedure"
				.Rows.Add(MyRow)

				MyRow = .NewRow
				MyRow("ObjectCode") = "TF"
				MyRow("ObjectName") = EnumDatabaseObjectInternalType.SQL_TABLE_VALUED_FUNCTION.ToString
				MyRow("ObjectEnum") = EnumDatabaseObjectInternalType.SQL_TABLE_VALUED_FUNCTION
				MyRow("FriendlyName") = "Function (Table-valued)"
				.Rows.Add(MyRow)

				' Pseudo codes
				MyRow = .NewRow
				' The leading underscore keeps these pseudo codes apart from the one- and
				' two-letter sys.objects codes.
				MyRow("ObjectCode") = "_DB"
				MyRow("ObjectName") = EnumDatabaseObjectInternalType.DATABASE.ToString
				MyRow("ObjectEnum") = EnumDatabaseObjectInternalType.DATABASE
				MyRow("FriendlyName") = "Database"
				.Rows.Add(MyRow)

				MyRow = .NewRow
				MyRow("ObjectCode") = "_JB"
				MyRow("ObjectName") = EnumDatabaseObjectInternalType.SERVER_JOB.ToString
				MyRow("ObjectEnum") = EnumDatabaseObjectInternalType.SERVER_JOB
				MyRow("FriendlyName") = "Job"
				.Rows.Add(MyRow)

			End With
		End If
	End Sub

	''' <summary>
	''' Keyed by connection string. The first connection stored for a string is kept and later ones
	''' are ignored. A Nothing argument fails on the ConnectionString access.
	''' </summary>
	Private Sub CacheAddSqlConnection(ByVal MyConn As SqlConnection)
		If _CacheConnectionList Is Nothing Then
			_CacheConnectionList = New Dictionary(Of String, SqlConnection)
		End If

		If _CacheConnectionList.ContainsKey(MyConn.ConnectionString) = False Then
			_CacheConnectionList.Add(MyConn.ConnectionString, MyConn)
		End If
	End Sub

	Private Sub CacheClearAll()
		Dim MyValuePair As KeyValuePair(Of String, SqlConnection)

		If Not _CacheConnectionList Is Nothing Then
			For Each MyValuePair In _CacheConnectionList
				MyValuePair.Value.Dispose()
			Next
			_CacheConnectionList.Clear()
		End If
	End Sub

	''' <summary>
	''' Hints are removed in list order, so "with (nolock)" goes before the bare "(nolock)" and
	''' takes its WITH keyword with it. Replace ignores case, so "WITH (nolock)" goes whole too.
	''' </summary>
	Private Function FixAzureSyntax(ByVal sqlText As String) As String
		Dim myReturn As String = sqlText

		Try

			'Compose a list of SQL Server syntax that is not acceptable on Azure connections
			Dim myList As List(Of String) = New List(Of String)

			With myList
				.Add("with (nolock)")
				.Add("(nolock)")
			End With

			'Strip out unacceptable SQL Server syntax
			For Each sValue As String In myList
				myReturn = Replace(myReturn, sValue.ToString, "", Compare:=CompareMethod.Text)
			Next
		Catch ex As Exception
			ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error)
		End Try

		Return myReturn
	End Function


#Region "Connection status validators"
	''' <summary>
	''' Tests the database connection using the current set of connection parameters.
	''' </summary>
	''' <returns>Returns the connection's status, as defined by members of the Connection_Status_Enum enumeration.</returns>
	''' <remarks>
	''' This is the essential retry point for all other methods. 
	''' Do NOT rely on this method's response without checking this class's LastException if available.
	''' Errors thrown in SqlLibrary engine are typically bubbled up LastException.
	''' </remarks>
	Public Function ValidateConnectionStatus() As Connection_Status_Enum

		Dim returnVal As Boolean = False
		Dim MyConnection As SqlConnection			' For SQL Native
		Dim MyConnectionOLE As OleDb.OleDbConnection			' For remaining OLE/ODBC connections
		Dim MyConnectionOdbc As OdbcConnection
		Dim timer As New Stopwatch

		MyConnection = Nothing			' For SQL Native
		MyConnectionOLE = Nothing		' For remaining OLE/ODBC connections
		MyConnectionOdbc = Nothing

		Try
			' Reset to Init first so a status left from an earlier call is never returned for this
			' attempt.
			_setConnectionStatus(Connection_Status_Enum.Connection_Status_Init)

			_ConnectionString = Me.BuildConnectionString(True, EnumSQLServerConnectionStringProvider.ProviderDotNet)

			' An empty connection string means mandatory settings are missing, and no connection
			' is tried.
			If _ConnectionString <> "" Then
				If Me.Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_SQLServer Then
					MyConnection = New SqlClient.SqlConnection(Me.ConnectionString)
				ElseIf Me.Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_SQLServer_OLAP Then
					MyConnectionOLE = New Data.OleDb.OleDbConnection(Me.ConnectionString)
				ElseIf Me.Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_MSAccess Then
					MyConnectionOLE = New Data.OleDb.OleDbConnection(Me.ConnectionString)
				ElseIf Me.Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_Oracle Then
					MyConnectionOLE = New Data.OleDb.OleDbConnection(Me.ConnectionString)
				ElseIf Me.Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_MySQL Then
					MyConnectionOdbc = New Data.Odbc.OdbcConnection(Me.ConnectionString)
				ElseIf Me.Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_PostgreSQL Then
					MyConnectionOdbc = New Data.Odbc.OdbcConnection(Me.ConnectionString)
				ElseIf Me.Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_NuoDB Then
					MyConnectionOdbc = New Data.Odbc.OdbcConnection(Me.ConnectionString)
				Else
					'If this is reached, we probably have a connection class we have not planned for
					'	Applies to Server_Type_files that use SQL Server, such as xls and csv files
					MyConnection = New SqlClient.SqlConnection(Me.ConnectionString)
				End If

				timer.Reset()
				timer.Start()

				Try
					Try
						' Open the connection and validate connection state
						If Not MyConnection Is Nothing Then
							__test_sqlconn = MyConnection
							MyConnection.Open()
						ElseIf Not MyConnectionOLE Is Nothing Then
							MyConnectionOLE.Open()
						ElseIf Not MyConnectionOdbc Is Nothing Then
							Try
								MyConnectionOdbc.Open()
							Catch exOdbc As Odbc.OdbcException
								' Only PostgreSQL gets one retry with a rebuilt connection string.
								' If the retry fails, the exception goes to the outer handlers.
								' For other ODBC types the exception is swallowed, the connection
								' stays Closed, and the check below reports Offline.
								If Me.Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Server_Type_PostgreSQL Then
									'To try to ensure that PostgreSQL connection will work out of the gate, we will override the Connection String to something more reasonable
									Me.ConnectionString = buildConnectionStringForPostgreSQL(True)

									MyConnectionOdbc = New Data.Odbc.OdbcConnection(Me.ConnectionString)
									MyConnectionOdbc.Open()
								Else

								End If
							End Try
						End If
					Catch ex2 As Exception
						' We may throw this immediately and bypass catching. Remember, we are way deep inside the connection setup code so we can choose to handle connection errors outside when we finally return the connection state.
						Throw ex2
					End Try

					' Only one of the three connection variables is set for any server type, so
					' exactly one branch applies.
					If Not MyConnection Is Nothing Then
						With MyConnection
							If .State = System.Data.ConnectionState.Open Then
								_setConnectionStatus(Connection_Status_Enum.Connection_Status_Online)
							Else
								_setConnectionStatus(Connection_Status_Enum.Connection_Status_Offline)
							End If
							.Close()
						End With
					ElseIf Not MyConnectionOLE Is Nothing Then
						With MyConnectionOLE
							If .State = System.Data.ConnectionState.Open Then
								_setConnectionStatus(Connection_Status_Enum.Connection_Status_Online)
							Else
								_setConnectionStatus(Connection_Status_Enum.Connection_Status_Offline)
							End If
							.Close()
						End With
					ElseIf Not MyConnectionOdbc Is Nothing Then
						With MyConnectionOdbc
							If .State = System.Data.ConnectionState.Open Then
								_setConnectionStatus(Connection_Status_Enum.Connection_Status_Online)
							Else
								_setConnectionStatus(Connection_Status_Enum.Connection_Status_Offline)
							End If
							.Close()
						End With
					End If

				Catch ex1 As SqlException
					' Some SQL Server specific exception.
					' Messages returns are incomplete and inconsistent
					_LastConnectionStatusString = ex1.Message.ToString

					' Matching relies on message text. Trusted-login texts are tested before the
					' generic "Login failed for user " so a message containing both maps to
					' TrustedLoginFailed.
					If ex1.Message.Contains("Cannot open database requested in login") Then
						_setConnectionStatus(Connection_Status_Enum.Connection_Status_InvalidDatabase)
					ElseIf ex1.Message.Contains("The user is not associated with a trusted SQL Server") Then
						_setConnectionStatus(Connection_Status_Enum.Connection_Status_AuthenticationFailed_TrustedLoginFailed)
					ElseIf ex1.Message.Contains("The login is from an untrusted domain and cannot be used with Windows authentication") Then
						_setConnectionStatus(Connection_Status_Enum.Connection_Status_AuthenticationFailed_TrustedLoginFailed)
					ElseIf ex1.Message.Contains("Windows logins are not supported in this version of SQL Server") Then
						_setConnectionStatus(Connection_Status_Enum.Connection_Status_AuthenticationFailed_TrustedLoginFailed)

					ElseIf ex1.Message.Contains("Login failed for user ") Then
						_setConnectionStatus(Connection_Status_Enum.Connection_Status_AuthenticationFailed_InvalidUsernamePassword)

					ElseIf ex1.Message.Contains("An error has occurred while establishing a connection to the server") Or _
					ex1.Message.Contains("A network-related or instance-specific error occurred while establishing a connection to SQL Server") Then
						_setConnectionStatus(Connection_Status_Enum.Connection_Status_NetworkError)

					ElseIf ex1.Message.Contains("Cannot generate SSPI context") Then
						_setConnectionStatus(Connection_Status_Enum.Connection_Status_Cannot_Generate_SSPI)

					ElseIf ex1.Message.Contains("Timeout expired") Then
						_setConnectionStatus(Connection_Status_Enum.Connection_Status_Timeout)

					Else
						' Some other error occured
						_setConnectionStatus(Connection_Status_Enum.Connection_Status_Unknown)
						ReportError(ex1, "ValidateConnectionStatus", DLLogger.LogSeverity_Enum.LogSeverity_Error)
						' Unrecognised errors return here without setting _LastException. The
						' Finally block still logs the duration and closes the connection.
						Return _CurrentConnectionStatus
					End If

					' Only recognised SQL Server errors are kept as _LastException.
					_LastException = ex1

				Catch ex1 As Exception
					' Some other exception occured
					' Oracle   :  ORA-12170: TNS:Connect timeout occurred
					' Oracle   :  ORA-01017: invalid username/password; logon denied
					' Oracle   :  ORA-01521: error in specifying device name on database file Name
					' Oracle   :  ORA-12154: TNS:could not resolve service Name
					' 
					' Also consider all listed in MSDN as per "err.RaiseError"
					' http://msdn.microsoft.com/en-us/library/cc645603(v=vs.95).aspx

					If ex1.Message.Contains("invalid username/password") Then
						_setConnectionStatus(Connection_Status_Enum.Connection_Status_AuthenticationFailed_InvalidUsernamePassword)
					ElseIf ex1.Message.Contains("TNS:no listener") Then
						' TNS:no listener = Either the SID or servicename do not exists or the Listener has not yet registered that service
						_setConnectionStatus(Connection_Status_Enum.Connection_Status_Offline)
					Else
						ReportError(ex1, "", DLLogger.LogSeverity_Enum.LogSeverity_Error)
					End If
				Finally
					timer.Stop()
					' The duration covers only the open attempt and the state check, not building
					' the connection string.
					MyLogger.WriteToLog("OpenConnection duration: " & timer.Elapsed.ToString, , "")

					' Covers exception paths where a connection was opened but not closed above.
					If Not MyConnection Is Nothing Then
						If Not MyConnection.State = System.Data.ConnectionState.Closed Then
							MyConnection.Close()
						End If
					End If
					If Not MyConnectionOLE Is Nothing Then
						If Not MyConnectionOLE.State = System.Data.ConnectionState.Closed Then
							MyConnectionOLE.Close()
						End If
					End If
					If Not MyConnectionOdbc Is Nothing Then
						If Not MyConnectionOdbc.State = System.Data.ConnectionState.Closed Then
							MyConnectionOdbc.Close()
						End If
					End If

				End Try

			Else
				' Some mandatory values are missing
				_setConnectionStatus(Connection_Status_Enum.Connection_Status_MissingMandatoryValues)
				_LastConnectionStatusString = "Mandatory values are missing"
			End If

		Catch ex As Exception
			ReportError(ex, "ValidateConnectionStatus", DLLogger.LogSeverity_Enum.LogSeverity_Error)
		End Try

		Return _CurrentConnectionStatus
	End Function

	Public Function ValidateConnectionStatusAsync() As Connection_Status_Enum

		_setConnectionStatus(Connection_Status_Enum.Connection_Status_Init)

		Try

			Dim thConnection As System.Threading.Thread = New Threading.Thread(AddressOf NestedConnectionValidator)
			Dim timer As Stopwatch
			Dim iTotalTimeoutMS As Integer

			thConnection.Start()
			' Right after Start the worker can still report Unstarted, which would end the wait
			' loop at once. The short sleep lets it reach Running first.
			System.Threading.Thread.Sleep(50) ' Allow the thread to get underway before we start down the wait path

			timer = New Stopwatch
			timer.Start()
			' For example, 15 seconds gives 15000 ms. Join(1000) below can add up to one more
			' second. With a timeout of 0 the loop is skipped and only the Join waits.
			iTotalTimeoutMS = Me.Settings.ConnectionTimeout * 1000 ' Convert seconds to milliseconds


			Me.WriteDebug("ValidateConnectionStatusAsync thread state:" & CInt(thConnection.ThreadState), DLLogger.LogSeverity_Enum.LogSeverity_Verbose, "")

			' The loop ends once the worker leaves Running/WaitSleepJoin or the timeout passes.
			' ThreadState is compared for equality, so a state carrying extra flags also ends the
			' wait.
			Do While (thConnection.ThreadState = Threading.ThreadState.Running Or thConnection.ThreadState = Threading.ThreadState.WaitSleepJoin) And timer.ElapsedMilliseconds < iTotalTimeoutMS
				' DoEvents keeps the form responsive while waiting, so UI events can run code
				' during this call.
				Windows.Forms.Application.DoEvents()
				System.Threading.Thread.Sleep(50)
			Loop

			thConnection.Join(1000)
			Windows.Forms.Application.DoEvents()

			' Only a worker in exactly the Running state counts as timed out. Marking it
			' background stops it from keeping the process alive at exit.
			If thConnection.ThreadState = Threading.ThreadState.Running Then
				' The process is NOT done yet!
				thConnection.IsBackground = True
				thConnection.Priority = Threading.ThreadPriority.Lowest
				_setConnectionStatus(Connection_Status_Enum.Connection_Status_Timeout)
			End If

			thConnection = Nothing
		Catch ex As Exception
			ReportError(ex, "ValidateConnectionStatusAsync", DLLogger.LogSeverity_Enum.LogSeverity_Error)
			_setConnectionStatus(Connection_Status_Enum.Connection_Status_Unknown)
		End Try

		' Returns whatever status is current when the wait ends, including one the worker sets
		' after this check.
		Return _CurrentConnectionStatus
	End Function

#End Region

End Class
End Namespace
