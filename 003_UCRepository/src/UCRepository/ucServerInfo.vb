' A user control that shows facts about one SQL Server (address, version, OS, CPU count, memory,
' clock, GMT, database count, service uptime), all read through the SqlLib in sqlControl. setData
' loads these on Load and on Refresh, but only when the connection reports online. After that, two
' timers run. One advances the displayed server clock locally, and the other hands CPU and IO
' sampling to a background worker, which re-arms that timer when it completes. CloseMe cancels the
' worker and disposes the control, and optionally its parent form.
Imports System.ComponentModel
Imports MRG.Controls.UI
Imports System.Threading
Imports UCRepository.GalteZa
Imports UCRepository.GalteZa.Common

Namespace UCRepository
Public Class ucServerInfo

    ''' <summary>
    ''' Its signature matches updateLabelTextThreadSafe, so Invoke can call that method again on the
    ''' UI thread.
    ''' </summary>
    Public Delegate Sub updateLabelTextThreadSafeDel(ByVal TheLabel As Label, ByVal labelText As String)

    ''' <summary>
    ''' Used only for getBestSizeUnit when formatting IO rates.
    ''' </summary>
    Private WithEvents dlc As New DLCommonFunctions
  
    Public Property sqlControl As SqlLib

    ''' <summary>
    ''' Has no backing field; the value lives in the caption of txtServerLogicalName.
    ''' </summary>
    Public Property logicalServerName As String
        Get
            Dim strName As String
            strName = txtServerLogicalName.Caption
            Return strName
        End Get

        Set(value As String)
            txtServerLogicalName.Caption = value
        End Set
    End Property

    ''' <summary>
    ''' setData replaces this with the server's time, and TimerTimeTick then advances it locally.
    ''' The shown clock therefore resynchronises with the server only when setData runs again.
    ''' </summary>
    Public Property ServerLocalTime As Date = "01/01/2000"

    Public Property ShowCloseButton As Boolean
        Get
            Dim b As Boolean = btnClose.Visible
            Return b
        End Get

        Set(value As Boolean)
            btnClose.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Called from the worker thread, this re-enters itself through Invoke, which blocks until the
    ''' UI thread runs it. On that second pass InvokeRequired is false, so the label text is set.
    ''' </summary>
    Private Sub updateLabelTextThreadSafe(ByVal TheLabel As Label, ByVal labelText As String)
        If (Me.InvokeRequired) Then
            Me.Invoke(New updateLabelTextThreadSafeDel(AddressOf updateLabelTextThreadSafe), New Object() {TheLabel, labelText})
        Else
            TheLabel.Text = labelText

        End If
    End Sub

    ''' <summary>
    ''' Both timers and the refresh button are off while the queries run. They come back on only
    ''' after the online or offline branch finishes, so if sqlControl is Nothing they stay off.
    ''' </summary>
    Public Sub setData()
        Try
            '' added to resolve the exeption that may cause this control to completely dissapear.
            TimerCpuIOCheck.Enabled = False
            TimerTimeTick.Enabled = False
            btnRefresh.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            If sqlControl IsNot Nothing Then
                With sqlControl
                    Dim dt As DataTable

                    lblServerAddress.Text = .Settings.Server_Address
                    
                    ' This re-checks the connection live. When offline, only the version label
                    ' changes and the other labels keep their earlier text.
                    If .ValidateConnectionStatus = SqlLib.Connection_Status_Enum.Connection_Status_Online Then

                        lblSQLVersion.Text = .SQLServerVersionString
                        lblRunningOS.Text = .getOSInfo()
                        Dim numOfCPu As Integer = .getNumberOfCPU

                        ' Zero or a negative count is shown as unavailable.
                        If numOfCPu > 0 Then
                            lblNumOfCPU.Text = numOfCPu.ToString
                        Else
                            lblNumOfCPU.Text = "N/A"
                        End If


                        dt = .GetMemoryInfo()
                        If dt IsNot Nothing Then
                            ' Only the first row is read. For example, 16384 MB total and 3000 MB
                            ' free show as "16gb total, 2.93gb free".
                            lblMemoryTotal.Text = Math.Round(dt.Rows(0)("OS_physical_memory_in_mb") / 1024, 1) & "gb total, " & Math.Round(dt.Rows(0)("OS_free_physical_memory_in_mb") / 1024, 2) & "gb free"
                        Else
                            lblMemoryTotal.Text = "N/A"
                        End If

                        ' The server time is fetched once here, and TimerTimeTick advances it from
                        ' this point.
                        ServerLocalTime = .GetServerTime
                        lblLocalTime.Text = ServerLocalTime
                        lblGMT.Text = .GetServerGMT()
                        ' One less than the returned row count is shown, so 5 rows display as 4.
                        lblActiveDatabases.Text = .GetDatabasesList(True, False).Rows.Count - 1

                        dt = .getSqlServiceRunningTime

                        If dt IsNot Nothing Then
                            lblSQLServiceUptime.Text = dt.Rows(0)("running_days") & " day/s"
                        Else
                            lblSQLServiceUptime.Text = "N/A"
                        End If
                    Else

                        lblSQLVersion.Text = "Could not connect"

                    End If

                    btnRefresh.Enabled = True
                    TimerTimeTick.Enabled = True
                    TimerCpuIOCheck.Enabled = True
                End With
            End If

        Catch ex As Exception
            ' On an exception only the refresh button is re-enabled. Both timers stay off until a
            ' later setData succeeds.
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
            btnRefresh.Enabled = True

        End Try
        ' The cursor is restored on both the success and exception paths.
        Me.Cursor = Cursors.Default

    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Stops further CPU/IO ticks from starting the worker once the control is gone.
    ''' </summary>
    Private Sub ucServerInfo_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        TimerCpuIOCheck.Enabled = False
    End Sub

    Private Sub ucServerInfo_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
    End Sub

   

    Private Sub ucServerInfo_Load(sender As Object, e As EventArgs) Handles Me.Load
        If sqlControl IsNot Nothing Then
            ' ValidateConnectionStatusAsync is not awaited, so the online check below reads
            ' whatever CurrentConnectionStatus holds at that moment. If it is not yet online,
            ' setData is skipped and the user must press Refresh.
            If sqlControl.CurrentConnectionStatus = SqlLib.Connection_Status_Enum.Connection_Status_Unknown Or sqlControl.CurrentConnectionStatus = SqlLib.Connection_Status_Enum.Connection_Status_Init Then
                sqlControl.ValidateConnectionStatusAsync()
            End If

            If sqlControl.CurrentConnectionStatus = SqlLib.Connection_Status_Enum.Connection_Status_Online Then
                setData()
            End If
        End If
    End Sub

  
    Private Sub DlAlphaButton1_ButtonClick(sender As Object, e As MouseEventArgs) Handles btnRefresh.ButtonClick

        ' A refresh is ignored unless the connection is already online.
        If sqlControl IsNot Nothing AndAlso sqlControl.CurrentConnectionStatus = SqlLib.Connection_Status_Enum.Connection_Status_Online Then
            setData()
        End If
    End Sub

    Private Sub TimerTimeTick_Tick(sender As Object, e As EventArgs) Handles TimerTimeTick.Tick
        ' Each tick adds exactly one second, whatever the timer's real interval.
        ServerLocalTime = ServerLocalTime.AddSeconds(1)
        lblLocalTime.Text = ServerLocalTime

    End Sub

    Private Sub updateCpuIOValues()
        Try
            If sqlControl IsNot Nothing Then
                ' This runs on the worker thread, so both queries finish before any label is
                ' touched through the thread-safe helper.
                Dim thecpu As Double = sqlControl.GetCpuUsage()
                Dim dt As DataTable = sqlControl.GetIOActivityHighLevel()

                updateLabelTextThreadSafe(lblCPU, Math.Round(thecpu, 2) & "%")
                ' A DBNull value leaves the previous text in place. The value is divided by 1024
                ' before formatting, so 2048 bytes/s reaches getBestSizeUnit as 2.
                If Not IsDBNull(dt.Rows(0)("bytes_read_per_second")) Then
                    updateLabelTextThreadSafe(lblIORead, dlc.getBestSizeUnit(CType((dt.Rows(0)("bytes_read_per_second") / 1024), Double), 2) & "/s")
                End If
                If Not IsDBNull(dt.Rows(0)("bytes_written_per_second")) Then
                    updateLabelTextThreadSafe(lblIOWrite, dlc.getBestSizeUnit(CType((dt.Rows(0)("bytes_written_per_second") / 1024), Double), 2) & "/s")
                End If

            End If


        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)

        End Try
    End Sub

    Private Sub TimerCpuIOCheck_Tick(sender As Object, e As EventArgs) Handles TimerCpuIOCheck.Tick
        ' Disabling the timer here keeps at most one sample in flight. RunWorkerCompleted turns it
        ' back on.
        TimerCpuIOCheck.Enabled = False
        ' This operation works with the SQL server, so it runs on a background worker
        ' to keep the UI thread free.
        If Not RealTimeBackgroundWorker.IsBusy Then
            RealTimeBackgroundWorker.RunWorkerAsync()
        Else
            WriteDebug("** Avoided running RealTimeBackgroundWorker twice.", "", DLLogger.LogSeverity_Enum.LogSeverity_Verbose)
        End If
    End Sub

    Private Sub RealTimeBackgroundWorker_DoWork(sender As Object, e As DoWorkEventArgs) Handles RealTimeBackgroundWorker.DoWork
        updateCpuIOValues()
    End Sub


    Private Sub RealTimeBackgroundWorker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles RealTimeBackgroundWorker.RunWorkerCompleted
        ' Sampling continues only when no cancellation was requested. After CloseMe's CancelAsync,
        ' the timer is not re-armed.
        If Not e.Cancelled And Not RealTimeBackgroundWorker.CancellationPending Then
            TimerCpuIOCheck.Enabled = True

        Else
            WriteDebug("** RealTimeBackgroundWorker Thread cancellation requested.", "", DLLogger.LogSeverity_Enum.LogSeverity_Verbose)
        End If

    End Sub

    Public Sub CloseMe(ByVal includeParent As Boolean)
        Try
            Try
                RealTimeBackgroundWorker.CancelAsync()

            Catch ex As Exception
                ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
            End Try


            ' The field is cleared straight after cancellation is requested, without waiting for
            ' the worker to finish.
            RealTimeBackgroundWorker = Nothing
            ' The parent form is disposed before the control itself.
            If includeParent AndAlso ParentForm IsNot Nothing Then
                ParentForm.Dispose()
            End If

            If Me IsNot Nothing Then
                Me.Dispose()
            End If

            ' The timers are switched off after Dispose has already run.
            TimerCpuIOCheck.Enabled = False
            TimerTimeTick.Enabled = False
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub

    Private Sub btnClose_ButtonClick(sender As Object, e As MouseEventArgs) Handles btnClose.ButtonClick
        ' Closing from the button also disposes the hosting form.
        CloseMe(True)


    End Sub
End Class
End Namespace
