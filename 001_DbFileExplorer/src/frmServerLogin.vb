' Collects SQL Server connection settings, typed into the auth dialog or picked from a repository
' window, and once they validate it opens the main form and closes itself. On load a background
' worker reads licence, trial and new-version state, and its completion handler shows trial
' messages and a new-version popup on the UI thread. IsTrialExpired is shared by the worker, Load,
' the connect path and the repository selection handler, and it blocks connecting whenever it is
' set. Load may select and connect to an auto-connect server before the worker starts, so at that
' point the flag is taken straight from the licence.
Imports System.ComponentModel
Imports GalteZa.Common
Imports GalteZa.DLCoreEngineCs
Imports UCRepository.GalteZaRepository.Repository

Imports System.Net
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Windows.Forms
Imports GalteZa.Interfaces
Imports GalteZa

Imports NetCrawler

Public Class frmServerLogin

    Public Delegate Function RemoteCertificateValidationCallback(
        ByVal sender As Object,
        ByVal certificate As X509Certificate,
        ByVal chain As X509Chain,
        ByVal sslPolicyErrors As SslPolicyErrors) As Boolean

    ''' <summary>
    ''' Writes the certificate to the log as a warning, then accepts it only when there are no SSL
    ''' policy errors, so any chain or name error rejects the connection.
    ''' </summary>
    Public Shared Function ValidateServerCertificate(
         sender As Object,
         certificate As X509Certificate,
        chain As X509Chain,
        sslPolicyErrors As Net.Security.SslPolicyErrors) As Boolean
        myLogger.WriteToLog("Security alert popup blocked: " & certificate.ToString, DLLogger.LogSeverity_Enum.Warning, "")
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function

    ''' <summary>
    ''' Set by Load and by the background worker, and read by the connect path and repository
    ''' selection. The worker's catch sets it to True, so a failed check also blocks connecting.
    ''' </summary>
    Public IsTrialExpired As Boolean = False
    ''' <summary>
    ''' Passed to the policy services object as TBDateStringEnc during the background check.
    ''' </summary>
    Public CheckString As String = My.Settings.BetaString.ToString
    Public IsNewVersionAvailable As Boolean = False
    ''' <summary>
    ''' Holds the repository window, and WithEvents routes its selection events to the handlers
    ''' below. It is disposed and set to Nothing after each selection, so the next open builds a
    ''' fresh window.
    ''' </summary>
    Public WithEvents f As UCRepository.frmRepositoryMain

    Private WithEvents webClient As WebBrowser

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Throws at once when the trial has expired, so ReportError handles it instead of a connection
    ''' attempt. When validation does not return Redy, nothing else happens and the login form stays
    ''' open with the button disabled until the caller enables it again.
    ''' </summary>
    Public Sub _ConnectToSelectedServer()
        Try
            If IsTrialExpired Then
                Throw New Exception("Trial Expired")
            End If

            If f IsNot Nothing Then
                f.Dispose()
            End If
            f = Nothing

            'Protect against multiple clicks until this code completes
            btnConnect.Enabled = False

            If DlsqlAuthDialog1.ConnectionValidate() = GalteZa.SqlLib.Connection_Status_Enum.Redy Then
                sqlConn = DlsqlAuthDialog1.SqllibConnection

                ' Hiding the form and pumping messages first takes the login window off screen
                ' before the main form shows and fills its tree.
                Me.Hide()
                Application.DoEvents()

                'Main App Here
                frmMain.Show()
                frmMain.optHierarchyHardDrive.Checked = True
                frmMain.FillTree(frmMain.EnumFillTreeHierarchy.HardDriveHierarchy, Nothing, False)
                f = Nothing
                Me.Close()
            End If
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.Error, True, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Cancels the pending help flash, tries to connect, then enables the button again so a failed
    ''' attempt can be retried.
    ''' </summary>
    Private Sub btnConnect_Click(sender As Object, e As EventArgs) Handles btnConnect.Click

        TimerFlashHelpDelay.Enabled = False
        _ConnectToSelectedServer()

        btnConnect.Enabled = True
    End Sub

    ''' <summary>
    ''' Reuses the open repository window unless it is Nothing or already disposed. It is shown with
    ''' layout suspended, and moved onto the login form when LocationDistance returns more than
    ''' 1000.
    ''' </summary>
    Private Sub _ChooseServerFromRepository()
        Try
            If f Is Nothing Then
                f = New UCRepository.frmRepositoryMain(myLogger)
            End If

            If f.IsDisposed Then
                f = New UCRepository.frmRepositoryMain(myLogger)
            End If

            f.SuspendLayout()
            f.Show()

            If (DLCommonFunctions.LocationDistance(f.Location, Me.Location) > 1000) Then
                f.Location = Me.Location
            End If
            f.ResumeLayout()
        Catch ex As Exception
            ReportError(ex, "_ChooseServerFromRepository", DLLogger.LogSeverity_Enum.Error, False, Nothing)
        End Try

    End Sub

    Private Sub btnLoadFromRepository_Click(sender As Object, e As EventArgs) Handles btnLoadFromRepository.Click

        TimerFlashHelpDelay.Enabled = False

        _ChooseServerFromRepository()

    End Sub

    ''' <summary>
    ''' Copies every field of the chosen server into the auth dialog's settings, then
    ''' ApplySettingsToUI pushes them into the dialog's controls. Connect is enabled only for the
    ''' SQL_Server type and only while the trial is not expired.
    ''' </summary>
    Private Sub f_RepositoryItemSelected(ByVal ItemType As DLRepositoryCollection.RepositoryType_Enum, ByVal ServerDetails As Interfaces.DLGlobalInterfaces.IRepositoryServer, ByVal GroupDetails As Interfaces.DLGlobalInterfaces.IRepositoryGroup) Handles f.RepositoryItemSelected
        If f IsNot Nothing Then f.Hide()

        With Me.DlsqlAuthDialog1.ConnectionSettings
            .Server_Type = ServerDetails.serverType
            .Server_Address = ServerDetails.serverAddress
            .Server_Port = ServerDetails.serverPort
            .Authentication_Type = ServerDetails.AuthenticationType
            .Username = ServerDetails.username
            .Password = ServerDetails.password
            .Database = ServerDetails.defaultDatabase
            .Encrypt = ServerDetails.Encrypt
        End With

        If ServerDetails.serverType <> SQLLibConnectionSettings.Server_Type_Enum.SQL_Server Then
            MsgBox("Unsupported server type: " & ServerDetails.serverType.ToString, MsgBoxStyle.Exclamation)
            btnConnect.Enabled = False
        Else
            ' True And Not IsTrialExpired has the same value as Not IsTrialExpired.
            btnConnect.Enabled = True And Not (IsTrialExpired)
        End If

        Me.DlsqlAuthDialog1.ApplySettingsToUI()
        btnConnect.Select()

        Try
            If f IsNot Nothing Then
                f.Dispose()
            End If
            f = Nothing

        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.Error, False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the repository window along with the login form; any error while closing is ignored
    ''' and the reference is always cleared.
    ''' </summary>
    Private Sub frmServerLogin_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed

        Try
            If f IsNot Nothing Then
                CType(f, Form).Close()
            End If
        Catch ex As Exception

        Finally
            f = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Loads the analytics URL in a hidden WebBrowser and waits up to 10 seconds for it to finish.
    ''' The browser loads through the UI message loop, so the wait calls DoEvents instead of
    ''' blocking.
    ''' </summary>
    Public Sub TouchAnalytics()
        Try
            webClient = New WebBrowser
            webClient.ScriptErrorsSuppressed = True

            ' Spaces are removed from the product name, so "Db File Explorer" is sent as
            ' product=DbFileExplorer.
            Dim webAddress As String = My.Settings.analyticsPath & "?product=" & Replace(Me.ProductName, " ", "")

            webClient.Navigate(webAddress)
            webClient.Refresh(WebBrowserRefreshOption.Completely)
            WriteDebug("Touching " & webAddress, DLLogger.LogSeverity_Enum.Debug, "")

            Dim sw As New Stopwatch
            sw.Start()
            ' The loop ends on Complete or at 10000 ms, whichever comes first; the logged time
            ' shows which one it was.
            While webClient.ReadyState <> WebBrowserReadyState.Complete And sw.ElapsedMilliseconds < 10000
                Application.DoEvents()
            End While
            sw.Stop()

            myLogger.WriteToLog("TOA: Render complete after " & sw.ElapsedMilliseconds & "ms", DLLogger.LogSeverity_Enum.Debug, "LoadOnlineResources")

            webClient.Dispose()
            webClient = Nothing
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.Error, False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on a worker thread and only sets fields; BetaCheckWorkerDone reads them on the UI
    ''' thread.
    ''' </summary>
    Private Sub bgBetaChecker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgBetaChecker.DoWork

        Dim psC As GalteZa.Common.DLPolicyServices = New DLPolicyServices

        Try
            psC.MyLogger = myLogger
            psC.TBDateStringEnc = Me.CheckString

            IsTrialExpired = Not regData.IsValid

            ' Gives the days left from now until expiry; an expiry three days ahead gives 3, and a
            ' past date gives zero or less.
            TrialExpiresInDays = CInt(DateDiff(DateInterval.Day, Now, regData.ExpirationDate))

            IsNewVersionAvailable = mdlMain.isNewVersionAvailable()

            psC = Nothing

        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.Error, False, Nothing)
            IsTrialExpired = True
        End Try

    End Sub

    ''' <summary>
    ''' Disables both the connect button and the whole auth dialog, so no settings can be entered.
    ''' </summary>
    Private Sub _trialDisable()
        If IsTrialExpired Then
            Me.btnConnect.Enabled = False
            Me.DlsqlAuthDialog1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Runs the analytics touch first, then the trial handling, which applies only to trial
    ''' licences, then the new-version popup.
    ''' </summary>
    Private Sub BetaCheckWorkerDone()
        Try
            TouchAnalytics()

            If regData.LicenseType = DLRegData.LicenseTypeEnum.LicenseType_Trial Then
                If Me.IsTrialExpired Then
                    frmTrialMessage.ShowDialog()
                    _trialDisable()
                Else
                    ' Shows the warning only when 1 to 7 days are left; 0 or fewer is left to the
                    ' expired path.
                    If (TrialExpiresInDays > 0 And TrialExpiresInDays < 8) Then
                        lblBetaExpiredMessage.Visible = True
                    End If

                    ' With 5 days left, the title gains " - (Trial, 5 Day/s left)".
                    Me.Text = Me.Text & String.Format(" - (Trial, {0} Day/s left)", TrialExpiresInDays)
                    TimerFlashHelpDelay.Enabled = True
                End If
            End If

            If IsNewVersionAvailable Then
                Dim w As New DLPopup With {.PopupMethod = DLPopup.PopupMethod_Enum.Popup_TopCenter, .PopupMessage = "New version is now available for download" & vbCrLf & "Click the [About] button to upgrade", .PopupTitle = "New Version Found", .PopupAutoCloseTimer = 5}
                w.Show()
            End If

        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.Error, False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' RunWorkerCompleted is raised on the UI thread, so BetaCheckWorkerDone can safely touch
    ''' controls and show dialogs.
    ''' </summary>
    Private Sub bgBetaChecker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgBetaChecker.RunWorkerCompleted
        BetaCheckWorkerDone()
    End Sub

    Private Sub frmServerLogin_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.F1 Then
            _showAboutWindow()
        End If
    End Sub

    ''' <summary>
    ''' The debug console and auto-connect run only on the first load, while the background check
    ''' starts on every load.
    ''' </summary>
    Private Sub frmServerLogin_Load(sender As Object, e As EventArgs) Handles Me.Load
        DlsqlAuthDialog1.LoggerObject = myLogger

        If IsFirstLoad Then
            Dim dbgArg = CF.ParseCommandLineArgs(System.Environment.GetCommandLineArgs, "/debugconsole")
            If dbgArg IsNot Nothing Then
                frmDebugConsole.Show()
                frmDebugConsole.DlDebugConsole1.loggerObject = myLogger
                Me.Focus()
            End If

            ' When an auto-connect server is set, it goes through the same path as a repository
            ' pick and then a connect click.
            Dim mySrv = GetAutoConnectServerAddress
            If mySrv IsNot Nothing AndAlso mySrv.serverAddress IsNot Nothing Then
                f_RepositoryItemSelected(DLRepositoryCollection.RepositoryType_Enum.Server, mySrv, Nothing)
                ' This runs before bgBetaChecker is started below, so IsTrialExpired is taken
                ' from the licence here: an invalid licence stops the connection.
                IsTrialExpired = Not regData.IsValid
                _ConnectToSelectedServer()
            End If
        End If

        ' Cleared after the first pass so the debug-console and auto-connect steps are skipped on
        ' later loads.
        IsFirstLoad = False

        bgBetaChecker.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Any user action on help, about, connect, the repository or the dialog data stops the help
    ''' flash timer.
    ''' </summary>
    Private Sub DlAlphaButton1_ButtonClick(sender As Object, e As MouseEventArgs) Handles btnHelp.ButtonClick
        TimerFlashHelpDelay.Enabled = False
        frmHelp.Show()
    End Sub

    Private Sub DlAlphaButton2_ButtonClick(sender As Object, e As MouseEventArgs) Handles btnAbout.ButtonClick
        TimerFlashHelpDelay.Enabled = False
        _showAboutWindow()
    End Sub

    ''' <summary>
    ''' Runs InitLog before InitKey, and ReportError handles any failure in form setup or either of
    ''' these calls.
    ''' </summary>
    Public Sub New()
        Try
            InitializeComponent()

            InitLog()

            InitKey()
        Catch ex As Exception
            ReportError(ex, "Captain, I think we're crashing!", DLLogger.LogSeverity_Enum.Error, True, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Pumps messages while the browser control validates, so other UI events keep being handled.
    ''' </summary>
    Private Sub webClient_Validated(sender As Object, e As EventArgs) Handles webClient.Validated
        Application.DoEvents()
    End Sub

    Private Sub webClient_Validating(sender As Object, e As CancelEventArgs) Handles webClient.Validating
        Application.DoEvents()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        frmDatabaseSizeChart.Show()
    End Sub

    ''' <summary>
    ''' Works as a one-shot timer: its first tick starts the help button flashing and then turns the
    ''' timer off. Only BetaCheckWorkerDone starts it, for a trial that is still active.
    ''' </summary>
    Private Sub TimerFlashHelpDelay_Tick(sender As Object, e As EventArgs) Handles TimerFlashHelpDelay.Tick
        btnHelp.FlashAlphaAnimation = True
        TimerFlashHelpDelay.Enabled = False
    End Sub

    ''' <summary>
    ''' Editing the connection data counts as user activity, so the help flash is cancelled.
    ''' </summary>
    Private Sub DlsqlAuthDialog1_DataChanged() Handles DlsqlAuthDialog1.DataChanged
        TimerFlashHelpDelay.Enabled = False
    End Sub

    ''' <summary>
    ''' Uses only the first selected server and treats it as a single selection; an empty list makes
    ''' Item(0) throw ArgumentOutOfRangeException.
    ''' </summary>
    Private Sub f_RepositoryItemsSelected(ItemType As DLRepositoryCollection.RepositoryType_Enum, ServersDetails As List(Of DLGlobalInterfaces.IRepositoryServer)) Handles f.RepositoryItemsSelected

        Dim ServerDetails As DLGlobalInterfaces.IRepositoryServer = ServersDetails.Item(0)
        f_RepositoryItemSelected(DLRepositoryCollection.RepositoryType_Enum.Server, ServerDetails, Nothing)
    End Sub
End Class
