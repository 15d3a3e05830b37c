Option Explicit On
Namespace GalteZa.Common
Public Class DLProjectWrapper
    Public Property myLogger As DLLogger
    ''' <summary>
    ''' The program's registry values, set by InitReg.
    ''' </summary>
    Public Property Reg As DLRegistry
    ''' <summary>
    ''' The value under a product's key that holds its executable (read by DLProductInfo).
    ''' </summary>
    Public Const ExecutablePathValue As String = "ExecutablePath"

    ''' <summary>
    ''' Opens the registry values of appName and records exePath there, so other products can find
    ''' this one.
    ''' </summary>
    Public Sub InitReg(ByVal appName As String, Optional ByVal exePath As String = "")
        Reg = New DLRegistry With {.AppName = appName, .LoggerObject = myLogger}
        If exePath <> "" Then Reg.SetValue(ExecutablePathValue, exePath, Microsoft.Win32.RegistryValueKind.String)
    End Sub
    ''' <summary>
    ''' Unlike DLLogger.ReportError, the severity can be overridden and extraInfo is appended on a
    ''' new line; includeStackTrace appends the exception's stack trace as well. Nothing is logged
    ''' when myLogger is Nothing.
    ''' </summary>
    Public Sub ReportError(ByVal ex As Exception, Optional ByVal sName As String = "", Optional ByVal overrideDefaultSeverity As DLLogger.LogSeverity_Enum = DLLogger.LogSeverity_Enum.LogSeverity_Error, Optional ByVal includeMsgBox As Boolean = False, Optional ByVal extraInfo As String = Nothing, Optional ByVal includeStackTrace As Boolean = False)
        Dim sErr As String = ""
        If sName = "" Then sName = ex.Source
        If sName <> "" Then sErr += sName + "."
        sErr += ex.Message.ToString
        If extraInfo IsNot Nothing Then
            sErr += vbCrLf + extraInfo
        End If
        If includeStackTrace Then sErr += vbCrLf + ex.StackTrace
        If myLogger IsNot Nothing Then myLogger.WriteToLog(sErr.ToString, overrideDefaultSeverity, ex.Source)
        If includeMsgBox = True Then
            MsgBox(sErr, MsgBoxStyle.Critical)
        End If
    End Sub
    ''' <summary>
    ''' myLogger must already be set, or the exception is rethrown. The log file is the project name
    ''' without spaces plus ".log", so "My Tool" becomes "MyTool.log". Default_Severity is set
    ''' before "Started", so that message is logged as Verbose.
    ''' </summary>
    Public Function InitLog(ByVal ProjectName As String) As DLLogger
        Try
            With myLogger
                .LogType = DLLogger.LogDataType_Enum.LogToExternalLogger Or DLLogger.LogDataType_Enum.LogToConsole Or DLLogger.LogDataType_Enum.LogToFile
                .logFilename = Replace(ProjectName, " ", "") + ".log"
                .Default_Severity = DLLogger.LogSeverity_Enum.LogSeverity_Verbose
                .WriteToLog("Started")
            End With
        Catch ex As Exception
            Throw ex
        End Try
        Return myLogger
    End Function

    ''' <summary>
    ''' There is no Nothing check here, so myLogger must be set.
    ''' </summary>
    Public Sub WriteDebug(ByVal message As String, Optional ByVal messageSource As String = "", Optional ByVal severity As DLLogger.LogSeverity_Enum = DLLogger.LogSeverity_Enum.LogSeverity_Verbose)
        Dim sMsg As String = ""
        If messageSource <> "" Then sMsg += messageSource + "."
        sMsg += message
        myLogger.WriteToLog(sMsg, severity, messageSource)
    End Sub

    ''' <summary>
    ''' This leaves myLogger as Nothing until it is assigned.
    ''' </summary>
    Sub New()

    End Sub

    Sub New(ByVal loggerObject As DLLogger)
        myLogger = loggerObject
    End Sub
End Class
End Namespace
