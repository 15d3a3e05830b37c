Imports System.ComponentModel
Imports Ascend.Windows.Forms
Imports GalteZa


Public Class frmAbout


    ''' <summary>
    ''' Single updater built with the running version. WithEvents binds the DownloadCompleted and
    ''' DownloadProgress handlers below to it, and the background check and the upgrade button share
    ''' this one instance.
    ''' </summary>
    Private WithEvents ver As DLUpdater = New DLUpdater(Application.ProductVersion)

    ''' <summary>
    ''' Default path beside the executable. The constructor switches to the Text subfolder when no
    ''' file is here, and _viewChangeLog does nothing if the chosen path does not exist.
    ''' </summary>
    Public Property ChangeLogFile As String = Application.StartupPath & "\DbFileExplorer_Changelog.txt"

    ''' <summary>
    ''' Written on the worker thread in DoWork and read in RunWorkerCompleted, which runs after
    ''' DoWork has finished.
    ''' </summary>
    Private IsUpgradeAvailable As Boolean = False

    Public Sub New()
        InitializeComponent()


        If (System.IO.File.Exists(ChangeLogFile) = False) Then
            ChangeLogFile = Application.StartupPath & "\Text\DbFileExplorer_Changelog.txt"
        End If



    End Sub

    Private Sub btnOK_ButtonClick(sender As Object, e As System.EventArgs) Handles btnOK2.ButtonClick

        Dim fx As New GalteZa.Effects.DLEffects
        fx.FormFadeOut(Me, 0, 1, True)

        Me.Close()

    End Sub


    Private Function BackgroundCheckForUpgrade() As Boolean

        ' The address must be set before LoadUpgradeXML runs, since the log lines below report
        ' this path.
        ver.xmlHttpPath = My.Settings.xmlHttpPath

        Dim boolIsUpgradeAvailable As Boolean

        If ver.LoadUpgradeXML() Then
            boolIsUpgradeAvailable = ver.IsUpdateRequired()

            WriteDebug("Version check using " & ver.xmlHttpPath, DLLogger.LogSeverity_Enum.DEBUG, "")
            myLogger.WriteToLog("Version check result: " & boolIsUpgradeAvailable, DLLogger.LogSeverity_Enum.INFO, "")

        Else
            WriteDebug("Could not load " & ver.xmlHttpPath, DLLogger.LogSeverity_Enum.DEBUG, "")
        End If

        ' If the XML cannot be loaded, the variable keeps its default of False, so a failed check
        ' looks the same as having no upgrade available.
        Return boolIsUpgradeAvailable

    End Function

    Private Sub btnUpgrade_Click(sender As Object, e As EventArgs) Handles btnUpgrade.Click

        ' Clearing TopMost lets later windows, such as the confirmation box in
        ' ver_DownloadCompleted, appear in front of this form.
        TopMost = False

        ' The button is disabled before the download starts, so a second download cannot be
        ' started while one is running.
        btnUpgrade.Enabled = False
        ver.DownloadNewVersion()
        pUpgradeProgress.Visible = True

    End Sub

    Private Sub ver_DownloadCompleted(isSuccess As Boolean) Handles ver.DownloadCompleted
        pbUpgrade.Value = 0
        ' The downloaded file is launched only if the download succeeded and the user answers Yes.
        ' End then stops the process at once, without the normal closing events. In every other
        ' case the progress panel is hidden.
        If isSuccess AndAlso MsgBox("Download completed. Run Update?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Process.Start(ver.LocalFile)
            End
        End If
        pUpgradeProgress.Visible = False
    End Sub

    Private Sub ver_DownloadProgress(prDone As Integer) Handles ver.DownloadProgress
        ' prDone is assigned directly, so it must lie within the bar's Minimum to Maximum range,
        ' or the assignment throws.
        pbUpgrade.Value = prDone
    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        ' DoWork runs on a pool thread, so this control change is sent to the UI thread with
        ' Invoke before the slow check begins.
        Me.Invoke(Sub() cVersionCheck.Active = True)

        IsUpgradeAvailable = BackgroundCheckForUpgrade()
    End Sub

    Private Sub frmAbout_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        Dim v64bits As String = ""

        BackgroundWorker1.RunWorkerAsync()


        lblVersion.Text = "v" & Application.ProductVersion

        If Environment.Is64BitProcess = False Then
            v64bits &= "(x86)"
        Else
            v64bits &= "(x64)"
        End If

        ' A Trial licence only adds a suffix to the title. Any other licence type shows the
        ' registered name and email.
        If regData.LicenseType = DLCoreEngineCs.DLRegData.LicenseTypeEnum.Trial Then
            DlWindowTitle1.Title &= " (Trial)"


        Else
            Dim sMsg As String = "This copy is Registered to:" & vbCrLf & regData.Username & vbCrLf & regData.UserEmail
            lblRegInfo.Text = sMsg
            lblRegInfo.Visible = True

        End If
    End Sub

    Private Sub lnkHomepage_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkHomepage.LinkClicked


        ' The link label's own text is passed to the shell, so it must be something Process.Start
        ' can open.
        Process.Start(lnkHomepage.Text)

    End Sub

    <STAThreadAttribute()>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        ' This handler runs on the UI thread. The spinner and the checking label are hidden
        ' whatever the result.
        cVersionCheck.Enabled = False
        cVersionCheck.Visible = False
        lblCheckingForLatestVersion.Visible = False


        ' True shows the upgrade bar and stops the timer. False shows the up-to-date label and
        ' icon.
        If IsUpgradeAvailable = True Then
            TimerThreadCheckingForUpgrade.Enabled = False
            pbUpgrade1.Visible = True
        Else
            lblLatestVersionRunning.Visible = True
            imgLatestVersionOkIcon.Visible = True
        End If

    End Sub

    Private Sub HelpToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpToolStripMenuItem.Click

        frmHelp.Show()

    End Sub

    Private Sub CloseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub linkFeedback_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkFeedback.LinkClicked
        sendFeedback()
    End Sub

    Public Sub _viewChangeLog()

        Try

            If (System.IO.File.Exists(Me.ChangeLogFile)) Then
                Me.TopMost = False

                frmTextViewer.Show()

                Dim cFun As GalteZa.Common.DLCommonFunctions = New GalteZa.Common.DLCommonFunctions

                frmTextViewer.DlsqlEditor1.SetHighlighting("")

                frmTextViewer.DlsqlEditor1.Text = cFun.FileToString(Me.ChangeLogFile)
                cFun = Nothing

            End If


        Catch ex As Exception
            ' Any exception from reading or showing the log is passed to ReportError instead of
            ' reaching the link handler.
            ReportError(ex, "", DLLogger.LogSeverity_Enum.ERROR, False, Nothing)
        End Try

    End Sub

    Private Sub lnkChangeLog_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkChangeLog.LinkClicked
        _viewChangeLog()
    End Sub

    Private Sub btnOK_ButtonClick(sender As Object, e As MouseEventArgs)

    End Sub

    Private Sub ContactLinks1_Load(sender As Object, e As EventArgs) Handles ContactLinks1.Load

    End Sub
End Class
