' Shared application state and helpers for a database explorer: one connection, logger,
' common-functions object and project wrapper are held at module level and used by the forms.
' InitLog must run before InitKey and before errors can be reported, because it creates the
' wrapper that InitKey hands to the key handler and that ReportError forwards to; until then
' ReportError does nothing. The other routines build table previews, launch external tools through
' the shell, check for updates and read an auto-connect server from the command line, and their
' caught exceptions go to ReportError.
Imports GalteZa
Imports GalteZa.Common
Imports Interfaces = GalteZa.Interfaces.DLGlobalInterfaces

Public Module mdlMain

    Public WithEvents sqlConn As New GalteZa.SqlLib
    Public myLogger As New GalteZa.DLLogger()
    Public CF As New GalteZa.Common.DLCommonFunctions(myLogger)
    Public IsFirstLoad As Boolean = True
    ''' <summary>
    ''' Stays Nothing until InitLog creates it, so every wrapper-dependent routine here relies on
    ''' that call having happened first.
    ''' </summary>
    Private Wrapper As GalteZa.Common.DLProjectWrapper


    Public Function GetProgressData() As DataTable
        Dim stSql As String = My.Settings.ProgressSQL.ToString
        Return sqlConn.OpenDataTable(stSql, "Progress", -1, False, Nothing, False)
    End Function


    ''' <summary>
    ''' Loads the registration key from the startup folder into regData; for an invalid key the
    ''' reason is stored in RegistrationComments, and a reason containing "denied" (matched
    ''' case-insensitively) makes the program restart itself elevated.
    ''' </summary>
    Public Sub InitKey()
        Dim myKeyHandler = New GalteZa.DLCoreEngineCs.DLKeyHandler
        myKeyHandler.PW = Wrapper
        myKeyHandler.Product = Common.DLProductInfo.ProductsEnum.dbFileExplorer
        myKeyHandler.keyPath = Application.StartupPath
        regData = myKeyHandler.LoadKey

        If regData.IsValid = False Then
            regData.RegistrationComments = myKeyHandler.InvalidKeyReason
            If myKeyHandler.InvalidKeyReason.ToLower.Contains("denied") Then
                'Attempt to Re-run Elevated!
                myLogger.WriteToLog("Re-running as Administrator", DLLogger.LogSeverity_Enum.Error8, "")
                ' The "runas" verb with shell execution asks Windows for administrator rights for
                ' a new copy of this executable, after which the current process ends with exit
                ' code 1.
                Dim myProcess As New System.Diagnostics.ProcessStartInfo(Application.ExecutablePath)
                myProcess.UseShellExecute = True
                myProcess.Verb = "runas"
                System.Diagnostics.Process.Start(myProcess)
                Environment.Exit(1)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Names the log file after the product name with spaces removed and attaches the logger to the
    ''' shared connection. The wrapper is created only once, so repeated calls keep the first
    ''' wrapper and its registry setup.
    ''' </summary>
    Public Sub InitLog()

        With myLogger
            .LogType = 133
            .logFilename = Replace(Application.ProductName, " ", "") & ".log"
            .WriteToLog("Log Initialized", DLLogger.LogSeverity_Enum.Info4, "")
        End With

        sqlConn.LoggerObject = myLogger

        If Wrapper Is Nothing Then
            Wrapper = New GalteZa.Common.DLProjectWrapper(myLogger)
            Wrapper.InitReg(Application.ProductName, Application.ExecutablePath)
        End If
    End Sub


    Public WithEvents regData As GalteZa.DLCoreEngineCs.DLRegData

    Public TrialExpiresInDays As Integer = -1

    ''' <summary>
    ''' Applies the cursor, then recurses up the ParentForm chain so a nested control and each form
    ''' hosting it show the same cursor. Because frm is late-bound, an object lacking these members
    ''' raises an error, which is reported rather than thrown.
    ''' </summary>
    Public Sub SetCursorNested(frm As Object, c As Cursor)
        Try
            If frm IsNot Nothing Then
                frm.Cursor = c
                If frm.ParentForm IsNot Nothing Then
                    SetCursorNested(frm.ParentForm, c)
                End If
            End If
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Public Sub ReportError(ex As Exception,
                           Optional ByVal sName As String = "",
                           Optional ByVal overrideDefaultSeverity As GalteZa.DLLogger.LogSeverity_Enum = DLLogger.LogSeverity_Enum.Error16,
                           Optional ByVal includeMsgBox As Boolean = False,
                           Optional ByVal extraInfo As String = Nothing)
        ' The error is silently dropped when InitLog has not yet created the wrapper.
        If Wrapper IsNot Nothing Then Wrapper.ReportError(ex, sName, overrideDefaultSeverity, includeMsgBox, extraInfo, False)
    End Sub

    Public Sub GetServerProperties(sqlctl As GalteZa.SqlLib, Optional ServerLogicalName As String = vbNullString)
        Dim myForm As New frmServerInfoHost()
        myForm.ShowServerInfo(sqlctl, ServerLogicalName)
    End Sub


    Public Sub sendFeedback()
        Try
            Dim myProcess As New System.Diagnostics.Process
            myProcess.StartInfo.FileName = "mailto:feedback@galteza.com"
            myProcess.Start()
        Catch ex As Exception
            ReportError(ex, "Send Feedback Error", DLLogger.LogSeverity_Enum.Error16, True)
        End Try
    End Sub

    Public Sub _showAboutWindow()
        Dim newForm As New frmAbout
        Dim fadeIn As New GalteZa.Effects.DLEffects
        fadeIn.FormFadeIn(newForm, 1, 0, True)
    End Sub

    ''' <summary>
    ''' Compares the running ProductVersion with upgrade XML loaded from the configured path, then
    ''' logs the result. Exceptions from loading are not caught here and reach the caller.
    ''' </summary>
    Public Function isNewVersionAvailable() As Boolean

        Dim myUpdater As New DLUpdater(Application.ProductVersion)
        myUpdater.xmlHttpPath = My.Settings.xmlHttpPath
        myUpdater.LoadUpgradeXML()
        Dim updateResult As Boolean = myUpdater.IsUpdateRequired()
        WriteDebug("Version check using " & myUpdater.xmlHttpPath, DLLogger.LogSeverity_Enum.Debug2, "")
        myLogger.WriteToLog("Version check result: " & updateResult, DLLogger.LogSeverity_Enum.Info4, "")
        Return updateResult
    End Function

    ''' <summary>
    ''' Reads the /connect switch and strips braces from its value. When the value is a valid GUID,
    ''' it loads that server through a standalone repository connection. Returns Nothing when the
    ''' switch is absent, the value is not a GUID, the server has no address, or anything throws.
    ''' </summary>
    Public Function GetAutoConnectServerAddress() As GalteZa.Interfaces.DLGlobalInterfaces.IRepositoryServer
        Try
            Dim myAutoConnectServerguid = CF.ParseCommandLineArgs(Environment.GetCommandLineArgs, "/connect")
            If myAutoConnectServerguid IsNot Nothing Then
                Dim guidvalue = CF.ParseCommandLineValues(Environment.GetCommandLineArgs, "/connect", ":", False)
                guidvalue = guidvalue.Replace("{", "")
                guidvalue = guidvalue.Replace("}", "")
                If CF.IsGuid(guidvalue, True) Then
                    Dim serverGuid As Guid = New Guid(guidvalue)
                    Dim myRepository = New UCRepository.UCRepository(Wrapper.myLogger, Wrapper.Reg)
                    myRepository.RepositoryItems.InitStandaloneConnection()
                    Dim serverAddress = myRepository.RepositoryItems.serverLoad(serverGuid, Nothing, Nothing)
                    ' A load that yields no address is treated as an unknown GUID and is only
                    ' passed to WriteDebug.
                    If serverAddress.serverAddress Is Nothing Then
                        WriteDebug("Invalid auto-connect guid sent: " & guidvalue, DLLogger.LogSeverity_Enum.Error8, "")
                    Else
                        Return serverAddress
                    End If
                End If
            End If
        Catch ex As Exception
            ReportError(ex, "GetAutoConnectServerAddress")
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' Does nothing for an empty name. Otherwise it opens a viewer with up to 100 rows. With
    ''' bIsDESC, a table named Orders gives SELECT TOP 100 * FROM the wrapped name ORDER BY its best
    ''' sortable column DESC, which shows the rows with the highest values in that column.
    ''' </summary>
    Public Sub previewTable(tableName As String, Optional bIsDESC As Boolean = False)
        Try
            If tableName <> "" Then

                Dim newForm As New frmTableViewer
                Dim stSql As String = "SELECT TOP 100 * FROM " & sqlConn.WrapTableOrFieldName(tableName) & ""
                If bIsDESC Then stSql = stSql & " ORDER BY " & sqlConn.GetBestSortableColumnName(tableName) & " DESC"
                newForm.DlTableViewer1.SqlStatement = stSql
                newForm.DlTableViewer1.SqlLibConnection = sqlConn
                ' MARS is switched off on the connection the viewer uses before the table is
                ' shown.
                newForm.DlTableViewer1.SqlLibConnection.Settings.Use_Mars = False
                newForm.DlTableViewer1.Title = tableName & " - TOP 100 Preview"
                newForm.DlTableViewer1.ShowTable(False)
                newForm.Show()
            End If

        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Public Sub LaunchProfiler(sqlconn As GalteZa.SqlLib)
        Try
            Shell(CStr(sqlconn.GetProfilerLaunchString()))
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Joins the first two strings from GetSSMSLaunchString into the command. An optional script is
    ''' saved to a temporary file whose path is quoted, so a path with spaces stays one argument.
    ''' </summary>
    Public Sub LaunchSSMS(sqlconn As GalteZa.SqlLib, Optional stScript As String = Nothing)
        Dim myCF As New GalteZa.Common.DLCommonFunctions
        Try
            Dim stParams() As String = sqlconn.GetSSMSLaunchString

            Dim stLaunch As String = stParams(0) & " " & stParams(1) & " "


            If stScript IsNot Nothing Then
                Dim bakPath As String = myCF.StringToTempFile(stScript, "sql")
                stLaunch &= " """ & bakPath & """"
            End If

            Shell(stLaunch)
        Catch ex As Exception
            ' Failures here are both logged and shown in a message box, whereas LaunchProfiler and
            ' sendFeedback's callers differ: LaunchProfiler only reports.
            ReportError(ex)
            MsgBox("Could not launch Management Studio" & vbCrLf & "(" & ex.Message & ")", MsgBoxStyle.Critical)
        Finally
            myCF = Nothing
        End Try
    End Sub

    Public Sub WriteDebug(ByVal sText As String, Optional ByVal Sev As DLLogger.LogSeverity_Enum = DLLogger.LogSeverity_Enum.Debug2, Optional ByVal FunctionName As String = "")
    End Sub

End Module
