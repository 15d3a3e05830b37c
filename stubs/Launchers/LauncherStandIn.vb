' Stand-in for the programs DbFileExplorer launches: SQL Server Management Studio (Ssms.exe),
' SQL Server Profiler (Profiler.exe) and SQL Query Zipper (SqlTableZip.exe). Copied under each of
' those names; each run appends one line "<name>|<arguments>" to launches.log beside it (or to the
' file named by the LAUNCHER_LOG environment variable), and for Management Studio also the text
' of a .sql file named on its command line. Like the real SQL Query Zipper, SqlTableZip.exe records
' its own path on every run under HKEY_CURRENT_USER\Software\GalteZa\SqlTableZip (ExecutablePath),
' where DbFileExplorer looks it up; run it once (mono SqlTableZip.exe) to make it found.

Module LauncherStandIn

    Function Main(args As String()) As Integer
        Dim exe As String = IO.Path.GetFileName(Environment.GetCommandLineArgs()(0))
        Dim logFile As String = Environment.GetEnvironmentVariable("LAUNCHER_LOG")
        If String.IsNullOrEmpty(logFile) Then logFile = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "launches.log")
        Dim line As String = IO.Path.GetFileNameWithoutExtension(exe) & "|" & String.Join(" ", args)
        For Each a In args
            If a.EndsWith(".sql", StringComparison.OrdinalIgnoreCase) AndAlso IO.File.Exists(a) Then line &= "|" & IO.File.ReadAllText(a).Replace(vbCr, " ").Replace(vbLf, " ")
        Next
        ' Programs launched together append under a lock on the log's first byte, one line each.
        Using fs As New IO.FileStream(logFile, IO.FileMode.OpenOrCreate, IO.FileAccess.Write, IO.FileShare.ReadWrite)
            Do
                Try
                    fs.Lock(0, 1)
                    Exit Do
                Catch ex As IO.IOException
                    Threading.Thread.Sleep(20)
                End Try
            Loop
            fs.Seek(0, IO.SeekOrigin.End)
            Dim bytes() As Byte = Text.Encoding.UTF8.GetBytes(line & Environment.NewLine)
            fs.Write(bytes, 0, bytes.Length)
            fs.Flush()
            fs.Unlock(0, 1)
        End Using
        If exe.StartsWith("SqlTableZip", StringComparison.OrdinalIgnoreCase) Then
            Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\GalteZa\SqlTableZip").SetValue("ExecutablePath", IO.Path.GetFullPath(Environment.GetCommandLineArgs()(0)))
        End If
        Return 0
    End Function

End Module
