Imports System.Windows.Forms
Imports DbFileExplorer

' The tests drive Windows Forms windows, which must not run on several threads at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The program's start, through its own forms and modules as the start joins them.
Public Class ProgramTests

    ''' <summary>
    ''' Messages are pumped between the 20 ms sleeps so that timers and UI work can run. On timeout
    ''' the method simply returns, and the assertions after it report the failure.
    ''' </summary>
    Private Shared Sub WaitFor(condition As Func(Of Boolean), timeoutMs As Integer)
        Dim sw = Stopwatch.StartNew
        While Not condition() AndAlso sw.ElapsedMilliseconds < timeoutMs
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    <Fact>
    Public Sub LogOnWindow_WithTheRefusingLicence_ShowsTheTrialMessageAndKeepsConnectDisabled()
        Dim login As New frmServerLogin
        Dim trialShown As Boolean = False
        ' A Windows Forms timer ticks on the UI thread's message loop, and modal dialogs pump that
        ' loop too, so it keeps firing while the modal windows are open.
        Using closer As New Windows.Forms.Timer With {.Interval = 100}
            ' Closes the modal trial message (and the "Trial Expired" message box) as they open.
            AddHandler closer.Tick, Sub()
                                        ' ToList takes a copy first because closing a form removes
                                        ' it from OpenForms, and enumerating the live collection
                                        ' while it changes would throw.
                                        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) TypeOf x Is frmTrialMessage OrElse x.GetType.Assembly Is GetType(Form).Assembly).ToList
                                            If TypeOf f Is frmTrialMessage Then trialShown = True
                                            f.Close()
                                        Next
                                    End Sub
            closer.Start()
            login.Show()
            ' The trial message may come before or after Connect is disabled, so the wait lasts
            ' until both hold, for at most 30 s.
            WaitFor(Function() trialShown AndAlso Not login.btnConnect.Enabled, 30000)
            Assert.True(trialShown)
            Assert.False(login.btnConnect.Enabled)
            Assert.False(login.Controls("DlsqlAuthDialog1").Enabled)
            Assert.True(login.IsTrialExpired)

            ' A connect attempt is made directly while the trial is expired. The log must then
            ' show the licence refusal and the expiry, and no line about restarting as
            ' Administrator.
            login._ConnectToSelectedServer()
            Dim log As String = IO.File.ReadAllText(myLogger.logFilename)
            Assert.Contains("No valid licence key", log)
            Assert.DoesNotContain("Re-running as Administrator", log)
            Assert.Contains("Trial Expired", log)
        End Using
        login.Close()
    End Sub

    <Fact>
    Public Sub UpdateCheck_AgainstALocalUpgradeXml_NewerThenNotNewer()
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath, "dbfe-upgrade-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(dir)
        IO.File.WriteAllText(IO.Path.Combine(dir, "DbFileExplorerSetup.exe"), "installer")
        Dim xmlPath = IO.Path.Combine(dir, "upgrade.xml")
        IO.File.WriteAllText(xmlPath, "<upgrade><version>99.0.0.0</version><download>DbFileExplorerSetup.exe</download></upgrade>")

        ' AbsoluteUri turns the local path into a file URI, so the check runs without a web
        ' server.
        Dim updater As New DLUpdater("1.0.0.0") With {.xmlHttpPath = New Uri(xmlPath).AbsoluteUri}
        Assert.True(updater.LoadUpgradeXML())
        Assert.True(updater.IsUpdateRequired())
        ' A nullable flag stays Nothing until DownloadCompleted fires, so the wait can tell "not
        ' yet" apart from a failed download.
        Dim result As Boolean? = Nothing
        AddHandler updater.DownloadCompleted, Sub(ok) result = ok
        updater.DownloadNewVersion()
        WaitFor(Function() result.HasValue, 10000)
        Assert.True(result)
        Assert.Equal("installer", IO.File.ReadAllText(updater.LocalFile))

        ' The same version as the running one, with no download entry, must report that no update
        ' is needed.
        IO.File.WriteAllText(xmlPath, "<upgrade><version>1.0.0.0</version></upgrade>")
        Assert.True(updater.LoadUpgradeXML())
        Assert.False(updater.IsUpdateRequired())
        IO.Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub CommandLineSwitches_AreReadAsTheStartReadsThem()
        ' The first element is the program's path, as Environment.GetCommandLineArgs gives it, so
        ' the parser is tested with the same shape.
        Dim args = {"DbFileExplorer.exe", "/debugconsole", "/connect:{6F9619FF-8B86-D011-B42D-00C04FC964FF}"}
        Assert.NotNull(CF.ParseCommandLineArgs(args, "/debugconsole"))
        Assert.Null(CF.ParseCommandLineArgs({"DbFileExplorer.exe"}, "/debugconsole"))
        ' The value is whatever follows the ":" separator after /connect.
        Assert.Equal("{6F9619FF-8B86-D011-B42D-00C04FC964FF}", CF.ParseCommandLineValues(args, "/connect", ":", False))
        ' Without /connect there is no server to connect to (the plain start).
        Assert.Null(GetAutoConnectServerAddress())
    End Sub

    <Fact>
    Public Sub DebugConsole_ListsTheLogAsItIsWritten()
        Dim console As New frmDebugConsole
        ' Once the console's control is given the shared logger, a line written to that logger
        ' must appear in lstLog after the pending messages are pumped.
        console.DlDebugConsole1.loggerObject = myLogger
        myLogger.WriteToLog("debug console test line")
        Application.DoEvents()
        Assert.Contains(console.DlDebugConsole1.lstLog.Items.Cast(Of String), Function(s) s.Contains("debug console test line"))
        console.Close()
    End Sub

End Class
