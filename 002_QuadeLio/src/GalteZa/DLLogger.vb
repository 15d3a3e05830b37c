' Writes each log message to any combination of outputs chosen by the LogType bit flags: console,
' a rotating text file, a database stored procedure, and an external logger object created by late
' binding. It then raises events that a user interface can show. Setting LogType is what creates
' and connects the external logger. The file output checks the file size once, on the first file
' write, and moves an oversized file aside through RecycleLog. Each output catches its own failure
' and reports it to the console, so one broken output does not stop the others.
#Region "Imports"
Option Explicit On

Imports System.Diagnostics
Imports System.IO
#End Region

Namespace GalteZa
Public Class DLLogger
#Region "Properties"
#Region "Events"
    Public Delegate Sub LogWriteEventEventHandler(ByVal LogMessage As String, ByVal LogSeverity As LogSeverity_Enum)
    Public Event LogWriteEvent As LogWriteEventEventHandler

    Public Delegate Sub LogWriteEvent_ListItemEventHandler(ByVal LiMessage As ListViewItem)
    Public Event LogWriteEvent_ListItem As LogWriteEvent_ListItemEventHandler
#End Region

    ''' <summary>
    ''' Values 1 to 4 rise with severity. They are printed in brackets in the file and are what the
    ''' database and external-logger mappings key on. The aliases below share those numbers, so
    ''' Critical and Error16 both log as 4.
    ''' </summary>
    Enum LogSeverity_Enum
        LogSeverity_Error = 4
        LogSeverity_Warning = 3
        LogSeverity_Information = 2
        LogSeverity_Verbose = 1
        LogSeverity_Custom = 5
        ' The names the program uses, as aliases of the values above.
        Debug = LogSeverity_Verbose
        Debug2 = LogSeverity_Verbose
        Info = LogSeverity_Information
        Info4 = LogSeverity_Information
        Warning = LogSeverity_Warning
        [Error] = LogSeverity_Error
        Error8 = LogSeverity_Error
        Error16 = LogSeverity_Error
        Critical = LogSeverity_Error
    End Enum

    ''' <summary>
    ''' Bit flags meant to be combined with Or; WriteToLog tests each one with And, so LogToFile Or
    ''' LogToConsole (17) writes to both the file and the console.
    ''' </summary>
    Enum LogDataType_Enum
        LogNULL = 0
        LogToFile = 1
        LogToEventLog = 2
        LogToScreen = 4
        LogToDatabaseTable = 8
        LogToConsole = 16
        LogToExternalLogger = 32
    End Enum
    ''' <summary>
    ''' Names the program gives LogType: both mean a log file only.
    ''' </summary>
    Enum LogType_Enum
        FileOnly = LogDataType_Enum.LogToFile
    End Enum
    Enum LoggerType_Enum
        DL_FILELOGGER = LogDataType_Enum.LogToFile
    End Enum
    ''' <summary>
    ''' The pipe of an external logger service, kept for the program's settings.
    ''' </summary>
    Public Property PipeName As String

    ''' <summary>
    ''' Late-bound instance created by the LogType setter; while it is Nothing, WriteToLog skips the
    ''' external output.
    ''' </summary>
    Dim ExternalLogger As Object
    Public Property logFilename As String
    ''' <summary>
    ''' Size limit in kilobytes, compared with logFileSizeK only before the first file write of this
    ''' instance.
    ''' </summary>
    Public Property logfileMaxSizeK As Long = 10240

    ''' <summary>
    ''' Cleared on the first file write so that the size check, and any rotation, happen at most
    ''' once per instance.
    ''' </summary>
    Private bFirstFileInit As Boolean = True

    Private _Default_Severity As LogSeverity_Enum
    Private _LogType As LogDataType_Enum
    Private _RaiseListViewWriteEvent As Boolean
    Private _LogToTableDBSettings As SQLLibConnectionSettings

#Region "Derived Properties"
    Public Property LogToTableDBSettings() As SQLLibConnectionSettings
        Get
            Return _LogToTableDBSettings
        End Get
        Set(value As SQLLibConnectionSettings)
            _LogToTableDBSettings = value
        End Set
    End Property
    Public Property LogType As LogDataType_Enum
        Get
            Return _LogType
        End Get
        Set(ByVal value As LogDataType_Enum)
            _LogType = value
            Try
                ' Not LogNULL is Not 0, which has all bits set, so any non-zero LogType tries to
                ' create the external logger. Each assignment repeats the attempt and replaces the
                ' previous object.
                If (_LogType And (Not (LogDataType_Enum.LogNULL))) Then
                    ' Candidates are tried in order and the first one that yields an object wins;
                    ' GetObjectFromLateBinding returns Nothing on failure instead of throwing.
                    ExternalLogger = GetObjectFromLateBinding("LoggerClient.LoggerClient")
                    If ExternalLogger Is Nothing Then ExternalLogger = GetObjectFromLateBinding("Verint.SDK.Logger")
                    If ExternalLogger Is Nothing Then ExternalLogger = GetObjectFromLateBinding("C:\Program Files\Verint\SDK\Bin\Verint.SDK.Logger.dll")
                    If ExternalLogger Is Nothing Then ExternalLogger = GetObjectFromLateBinding("c:\Program Files (x86)\Verint\SDK\Bin\Verint.SDK.Logger.dll")
                    If ExternalLogger Is Nothing Then ExternalLogger = GetObjectFromLateBinding("Verint.SDK.Logger, Version=10.1.0.1, Culture=neutral, PublicKeyToken=fb8e42c1cd807a0b")

                    ' Connect is late-bound; if it throws, the error goes only to debug output and
                    ' ExternalLogger keeps the object already created.
                    If Not (ExternalLogger Is Nothing) Then
                        ExternalLogger.Connect("VerintSDK")
                    End If
                End If
            Catch ex As Exception
                Debug.Print(ex.Message)
            End Try
        End Set
    End Property

    Public Property Default_Severity As LogSeverity_Enum
        Get
            Return _Default_Severity
        End Get
        Set(ByVal value As LogSeverity_Enum)
            _Default_Severity = value
        End Set
    End Property
    Public Property RaiseListViewWriteEvent As Boolean
        Get
            Return _RaiseListViewWriteEvent
        End Get
        Set(ByVal value As Boolean)
            _RaiseListViewWriteEvent = value
        End Set
    End Property
#End Region
#End Region
#Region "Private Functions"
    Public Sub New()
        Default_Severity = LogSeverity_Enum.LogSeverity_Information
    End Sub
    ''' <summary>
    ''' Maps the four standard severities to 1 through 4 for the database procedure, and anything
    ''' else, such as LogSeverity_Custom, to 5.
    ''' </summary>
    Private Function ConvertLogSeverityToDatabaseSeverity(ByVal LogSev As LogSeverity_Enum) As Integer
        Select Case LogSev
            Case LogSeverity_Enum.LogSeverity_Verbose
                Return 1
            Case LogSeverity_Enum.LogSeverity_Information
                Return 2
            Case LogSeverity_Enum.LogSeverity_Warning
                Return 3
            Case LogSeverity_Enum.LogSeverity_Error
                Return 4
            Case Else
                Return 5
        End Select
    End Function
    ''' <summary>
    ''' The first palette is for light backgrounds and the second uses lighter tints for dark ones;
    ''' unknown severities get black or white respectively. WriteToLog calls this without the flag,
    ''' so list items get the light palette.
    ''' </summary>
    Public Function GetColorBySeverity(ByVal Severity As LogSeverity_Enum, Optional ByVal IsDarkBackground As Boolean = False) As Color
        If IsDarkBackground = False Then
            Select Case Severity
                Case LogSeverity_Enum.LogSeverity_Verbose
                    Return Color.FromArgb(0, 0, 255, 0)
                Case LogSeverity_Enum.LogSeverity_Information
                    Return Color.FromArgb(0, 0, 0, 255)
                Case LogSeverity_Enum.LogSeverity_Warning
                    Return Color.FromArgb(0, 100, 100, 0)
                Case LogSeverity_Enum.LogSeverity_Error
                    Return Color.FromArgb(0, 255, 0, 0)
                Case Else
                    Return Color.FromArgb(0, 0, 0, 0)
            End Select
        Else
            Select Case Severity
                Case LogSeverity_Enum.LogSeverity_Verbose
                    Return Color.FromArgb(0, 100, 255, 100)
                Case LogSeverity_Enum.LogSeverity_Information
                    Return Color.FromArgb(0, 100, 100, 255)
                Case LogSeverity_Enum.LogSeverity_Warning
                    Return Color.FromArgb(0, 255, 255, 100)
                Case LogSeverity_Enum.LogSeverity_Error
                    Return Color.FromArgb(0, 255, 100, 100)
                Case Else
                    Return Color.FromArgb(0, 255, 255, 255)
            End Select
        End If
    End Function

    ''' <summary>
    ''' Divides the byte count by 1024 and rounds to a whole number, with ties going to even: 2560
    ''' bytes gives 2.5 and then 2. Any failure, such as a missing file, yields 0, so no rotation
    ''' follows.
    ''' </summary>
    Friend Function logFileSizeK() As Long
        Try
            Dim logfile As New FileInfo(logFilename)
            Return CType(logfile.Length / 1024, Long)
        Catch
            Return 0
        End Try
    End Function
#End Region
#Region "Public Functions"
    ''' <summary>
    ''' Builds "Source.Message", using the exception's Source when sName is empty, and logs it at
    ''' error severity whatever the default is.
    ''' </summary>
    Public Sub ReportError(ByVal ex As Exception, Optional ByVal sName As String = "", Optional ByVal includeMsgBox As Boolean = False)
        Dim sErr As String = ""
        If sName = "" Then sName = ex.Source
        If sName <> "" Then sErr += sName + "."
        sErr += ex.Message.ToString
        WriteToLog(sErr.ToString, LogSeverity_Enum.LogSeverity_Error, ex.Source)
        If includeMsgBox = True Then
            MsgBox(sErr, MsgBoxStyle.Critical)
        End If
    End Sub
    ''' <summary>
    ''' Prefixes the message with its source and a dot, so source "Load" and message "done" are
    ''' logged as "Load.done".
    ''' </summary>
    Public Sub WriteDebug(ByVal message As String, Optional ByVal messageSource As String = "", Optional ByVal severity As LogSeverity_Enum = LogSeverity_Enum.LogSeverity_Verbose)
        Dim sMsg As String = ""
        If messageSource <> "" Then sMsg += messageSource + "."
        sMsg += message
        WriteToLog(sMsg, severity, messageSource)
    End Sub
    ''' <summary>
    ''' Removes ".log" from the name and appends an underscore and the current
    ''' year.month.day.hour.minute.second.millisecond. For example, "run.log" is renamed to "run_"
    ''' followed by those parts, with no extension. A fresh file is then started with a marker line.
    ''' </summary>
    Public Sub RecycleLog()
        Dim sNewLogfile As String
        sNewLogfile = Replace(logFilename, ".log", "") + "_" + CStr(Now.Year) + "." + CStr(Now.Month) + "." + CStr(Now.Day) + "." + CStr(Now.Hour) + "." + CStr(Now.Minute) + "." + CStr(Now.Second) + "." + CStr(Now.Millisecond)
        Try
            ' File.Move throws if the target exists or the source is missing; the catch reports
            ' this through ReportError, which logs back into the same file.
            File.Move(logFilename, sNewLogfile)
            Using w As IO.StreamWriter = IO.File.AppendText(logFilename)
                w.WriteLine(Now.ToString + " [Log Recycled]")
                w.Flush()
            End Using
            ' From the first write, this re-enters WriteToLog after bFirstFileInit is cleared, so
            ' neither this line nor an error report from a failed move rotates again.
            WriteDebug("Log Recycled")
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub
    Public Sub WriteToLog(ByVal sText As String, Optional ByVal Severity As LogSeverity_Enum = Nothing, Optional ByVal MessageSource As String = "")
        If _LogType = LogDataType_Enum.LogNULL Then
        End If
        ' Nothing for an enum is 0, which no severity uses, so an omitted severity becomes
        ' Default_Severity.
        If Severity = Nothing Then Severity = _Default_Severity
        Try
            If (LogType And LogDataType_Enum.LogToConsole) > 0 Then Console.WriteLine(sText)
            If (LogType And LogDataType_Enum.LogToDatabaseTable) > 0 Then
                Try
                    _LogToDB(sText, Severity, MessageSource)
                Catch ex As Exception
                    Console.WriteLine("ERROR! Could not write Database: " + ex.Message)
                End Try
            End If
            ' File output needs both the flag and a filename. A name without a backslash is
            ' anchored to the application's startup folder and stored back, so later size checks
            ' and rotation use the same path.
            If ((LogType And LogDataType_Enum.LogToFile) > 0) And logFilename IsNot Nothing Then
                Dim sFilename As String = logFilename
                If sFilename.Contains("\") = False Then
                    sFilename = Application.StartupPath + "\" + sFilename
                    logFilename = sFilename
                End If
                Try
                    ' The size check runs before this message is appended, so after a rotation the
                    ' message lands in the fresh file.
                    If bFirstFileInit Then
                        bFirstFileInit = False
                        If logFileSizeK() > logfileMaxSizeK Then RecycleLog()
                    End If
                    Using w As StreamWriter = File.AppendText(sFilename)
                        ' Each line holds the current time, the numeric severity in brackets and
                        ' the text; a verbose "Started" is written as the time followed by "[1]
                        ' Started".
                        w.WriteLine(Now.ToString + " [" + CStr(Severity) + "] " + sText)
                        w.Flush()
                    End Using
                Catch ex As Exception
                    Console.WriteLine("ERROR! Could not write to file - " + sFilename + ": " + ex.Message)
                End Try
            End If
            If ((LogType And LogDataType_Enum.LogToExternalLogger) > 0) And (ExternalLogger IsNot Nothing) Then
                Try
                    Dim ext As Object = ExternalLogger
                    Dim logLevel As Integer
                    ' Severities 4 to 1 map to external levels 3 to 0; any other value, such as
                    ' LogSeverity_Custom, leaves logLevel at its default of 0.
                    Select Case Severity
                        Case 4
                            logLevel = 3
                        Case 3
                            logLevel = 2
                        Case 2
                            logLevel = 1
                        Case 1
                            logLevel = 0
                    End Select
                    ext.Print(2, logLevel, sText)
                    ext = Nothing
                Catch ex As Exception
                    Console.WriteLine("ERROR! Could not write to External Logger: " + ex.Message)
                End Try
            End If
            Try
                ' Raised for every message that gets this far, whatever LogType is, including
                ' LogNULL.
                RaiseEvent LogWriteEvent(sText, Severity)
            Catch ex As Exception
                Console.WriteLine("ERROR! Could raise event: " + ex.Message)
            End Try

            ' Only when enabled, a list item carrying the text and a severity color is sent to
            ' listeners.
            If _RaiseListViewWriteEvent Then
                Dim liMsg As New ListViewItem
                liMsg.Text = sText
                liMsg.ForeColor = GetColorBySeverity(Severity)
                RaiseEvent LogWriteEvent_ListItem(liMsg)
                liMsg = Nothing
            End If
        Catch ex As Exception
            Debug.Print("Can't write to log: " + ex.Message + " - Message: " + sText)
        End Try

    End Sub
#End Region
#Region "Private Functions"
    Private Function GetObjectFromLateBinding(ByVal DLL As String) As Object
        Dim _Object As Object = Nothing
        Try
            _Object = CreateObject(DLL)
        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try
        Return _Object
    End Function
    Private LogDBObject As SqlLib
    ''' <summary>
    ''' Creates the connection lazily, using the settings current at that moment. If the server is
    ''' not online or usp_write_to_log is missing, the object is dropped and the whole check repeats
    ''' on the next call.
    ''' </summary>
    Private Sub _LogToDB(ByVal sText As String, Optional ByVal Severity As LogSeverity_Enum = Nothing, Optional ByVal MessageSource As String = "")
        If LogDBObject Is Nothing Then
            LogDBObject = New SqlLib
            LogDBObject.Settings = _LogToTableDBSettings
            If LogDBObject.ValidateConnectionStatus = SqlLib.Connection_Status_Enum.Connection_Status_Online Then
                If LogDBObject.ObjectExists("usp_write_to_log") = False Then LogDBObject = Nothing
            Else
                LogDBObject = Nothing
            End If
        End If

        If LogDBObject IsNot Nothing Then
            If MessageSource = "" Then MessageSource = "Application"

            ' Single quotes in the text and source are doubled before they go into the command
            ' string, and an empty source is sent as "Application".
            Dim sSQL As String = "usp_write_to_log @message='" + Replace(sText, "'", "''") + "', @severity=" + CStr(ConvertLogSeverityToDatabaseSeverity(Severity)) + ", @source='" + Replace(MessageSource, "'", "''") + "'"
            LogDBObject.ExecuteCommand(sSQL, False)
        End If
    End Sub
#End Region

End Class
End Namespace
