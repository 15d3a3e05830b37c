Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

Public Class LibraryTests

    <Fact>
    Public Sub Registry_KeepsAndReturnsAValue()
        ' A fresh name for each run keeps the test's registry key apart from any real settings and
        ' from earlier runs, and the Finally removes that key whether or not the assertions pass.
        Dim appName = "LibraryTests_" & Guid.NewGuid().ToString("N")
        Try
            Dim writer As New DLRegistry With {.AppName = appName}
            Assert.True(writer.SetValue("RecentList", "127.0.0.1,14330", Microsoft.Win32.RegistryValueKind.String))
            ' A second instance, built without path creation, must find the value through the
            ' registry key rather than through anything held by the writer.
            Dim reader As New DLRegistry With {.AppName = appName, .autoCreatePath = False}
            Assert.Equal("127.0.0.1,14330", reader.GetValue("RecentList", Nothing, False))
            ' A value that was never written comes back as the default passed in.
            Assert.Equal("none", reader.GetValue("Missing", "none", False))
        Finally
            ' With False as the second argument, DeleteSubKeyTree does not throw when the key is
            ' absent, so cleanup cannot hide an earlier failure.
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\GalteZa\" & appName, False)
        End Try
    End Sub

    <Fact>
    Public Sub AlphaButton_RaisesButtonClickWhenClicked()
        Using button As New DLAlphaButton With {.Size = New System.Drawing.Size(80, 30)}
            Dim clicked As MouseEventArgs = Nothing
            AddHandler button.ButtonClick, Sub(sender, e) clicked = e
            Dim click As New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0)
            ' A click reaches the control as a button press and release over it.
            For Each handler In {"OnMouseDown", "OnMouseUp"}
                ' OnMouseDown and OnMouseUp are protected on Control, so reflection calls them.
                ' Assert.Same then checks that the very same event-args object reaches
                ' ButtonClick.
                GetType(Control).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(button, {click})
            Next
            Assert.Same(click, clicked)
        End Using
    End Sub

    <Fact>
    Public Sub Logger_WritesMessagesWithTheProgramsSeverityNames()
        Dim logger As New DLLogger With {.LogType = DLLogger.LoggerType_Enum.DL_FILELOGGER, .logFilename = "LibraryTests_" & Guid.NewGuid().ToString("N") & ".log"}
        logger.WriteToLog("Log Initialized", DLLogger.LogSeverity_Enum.Info4, "")
        logger.WriteToLog("Re-running as Administrator", DLLogger.LogSeverity_Enum.Error8, "")
        Dim lines = File.ReadAllLines(logger.logFilename)
        File.Delete(logger.logFilename)
        ' The log line ends with the severity's number in brackets: Info4 is written as [2] and
        ' Error8 as [4].
        Assert.EndsWith(" [2] Log Initialized", lines(0))
        Assert.EndsWith(" [4] Re-running as Administrator", lines(1))

        ' A log over its size limit that cannot be moved aside (the rotated name drops the ".log"
        ' of its folder's name) is still written to, once its error is reported.
        Dim folder = Path.Combine(Path.GetTempPath(), "LibraryTests_" & Guid.NewGuid().ToString("N") & ".logs")
        Directory.CreateDirectory(folder)
        ' 4096 bytes plus a newline are well over the 1 KB limit that logfileMaxSizeK = 1 sets
        ' below.
        File.WriteAllText(Path.Combine(folder, "app.log"), New String("x"c, 4096) & vbLf)
        Dim full As New DLLogger With {.LogType = DLLogger.LoggerType_Enum.DL_FILELOGGER, .logFilename = folder & "\app.log", .logfileMaxSizeK = 1}
        full.WriteToLog("Log Initialized", DLLogger.LogSeverity_Enum.Info4, "")
        lines = File.ReadAllLines(Path.Combine(folder, "app.log"))
        Directory.Delete(folder, True)
        ' Only the last line is checked because the file still begins with the old 4096 x's.
        Assert.EndsWith(" [2] Log Initialized", lines.Last)
    End Sub
End Class
