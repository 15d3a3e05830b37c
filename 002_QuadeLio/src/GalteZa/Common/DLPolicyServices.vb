Option Compare Text
Option Explicit On

Namespace GalteZa.Common
Public Class DLPolicyServices

    ''' <summary>
    ''' Public so callers can swap the logger directly, but only the LoggerObject setter also pushes
    ''' the new logger into MyCommon.
    ''' </summary>
    Public MyLogger As New DLLogger
    Private MyCommon As New DLCommonFunctions

    Public Property LoggerObject() As DLLogger
        Get
            Return MyLogger
        End Get
        Set(ByVal value As DLLogger)
            MyLogger = value
            ' Keeps the helper's logger in step with this class's logger, so both write to the
            ' same log.
            If Not MyCommon Is Nothing Then MyCommon.LoggerObject = value
        End Set
    End Property

    Public Property keyCode As String = "YOUR_KEY_CODE"
    Public Property TBDateStringEnc As String
    Public Enum DomainTimeFetchTypeEnum
        DomainTimeFetchTypeProcess
        DomainTimeFetchTypeActiveDirectory
    End Enum

    ''' <summary>
    ''' Prefixes the class name and, if given, the function name, with no separator before the text,
    ''' so "x" from "Foo" is logged as "[DLPolicyServices].[Foo]x".
    ''' </summary>
    Private Sub WriteDebug(ByVal sText As String, Optional ByVal Sev As DLLogger.LogSeverity_Enum = DLLogger.LogSeverity_Enum.LogSeverity_Verbose, Optional ByVal FunctionName As String = "")
        Dim sPreText As String = "[DLPolicyServices]"
        If Not FunctionName = "" Then sPreText += ".[" + FunctionName + "]"
        sText = sPreText + sText
        MyLogger.WriteToLog(sText, Sev, "")
    End Sub

    ''' <summary>
    ''' Decrypts TBDateStringEnc with the current keyCode; IsTBExpired needs the result to be a
    ''' parseable date string.
    ''' </summary>
    Friend Function decryptTBDateString() As String
        Dim myEncDec As DLEncDec
        Dim Results As String
        myEncDec = New DLEncDec
        myEncDec.KeyCode = keyCode
        Results = myEncDec.DLDecrypt(TBDateStringEnc, DLEncDec.KeyCodeValues_Enum.KeyCode_Combined, keyCode, , True)
        myEncDec = Nothing
        Return Results
    End Function

    ''' <summary>
    ''' The seed Nothing is Date.MinValue, so any real date replaces it; an array of only unset
    ''' entries returns Date.MinValue.
    ''' </summary>
    Private Function maxOfDates(ByVal dateArray() As Date) As Date
        Dim newest As Date
        newest = Nothing

        Dim d As Date
        For Each d In dateArray
            If d > newest Then newest = d
        Next

        Return newest
    End Function

    Private Function minOfDates(ByVal dateArray() As Date) As Date
        Dim oldest As Date
        oldest = Nothing

        Dim d As Date
        For Each d In dateArray
            ' The Nothing test lets the first element become the seed, since a MinValue seed would
            ' never be beaten by "<".
            If oldest = Nothing OrElse d < oldest Then oldest = d
        Next

        Return oldest
    End Function

    ''' <summary>
    ''' Any download failure is logged and yields an empty string, which getAtomicTime treats as "no
    ''' timestamp".
    ''' </summary>
    Private Function getHTTPResult(ByVal url As String) As String
        Dim client As System.Net.WebClient
        Dim Results As String = ""

        Try
            client = New System.Net.WebClient
            Results = client.DownloadString(url)
        Catch ex As Exception
            ReportError(ex, url, DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try

        Return Results

    End Function

    Friend Function getAtomicTime(ByVal bUseLocalTimeOnError As Boolean) As Date
        Dim xml As String
        xml = getHTTPResult("http://developer.yahooapis.com/TimeService/V1/getTime?appid=YOUR_APP_ID")

        Dim istartPos As Integer
        Dim iEndPos As Integer

        Dim sSeconds As String = ""
        Dim AtomicTime As Date = "01/01/1970"

        ' For "<Timestamp>1234</Timestamp>", istartPos is 0, the tag length is 11 and iEndPos is
        ' 15, so the substring is the 4 characters "1234".
        If xml.Length > 0 And xml.Contains("<Timestamp>") Then
            istartPos = xml.IndexOf("<Timestamp>")
            iEndPos = xml.IndexOf("</Timestamp>")
            sSeconds = xml.Substring(istartPos + Len("<Timestamp>"), iEndPos - (istartPos + Len("<Timestamp>")))
        End If

        If IsNumeric(sSeconds) Then
            ' Adds the seconds to midnight on 1 January 1970 with no time zone conversion, so
            ' "86400" gives midnight on 2 January 1970.
            AtomicTime = AtomicTime.AddSeconds(sSeconds)
        Else
            ' Without the flag, a failed lookup returns the 1970 base date, which never wins in
            ' getLatestTBDate.
            If bUseLocalTimeOnError Then
                AtomicTime = Now
            End If
        End If

        Return AtomicTime
    End Function

    Friend Function getDomainTime(ByVal bUseLocalTimeOnError As Boolean, ByVal DomainTimeFetchType As DomainTimeFetchTypeEnum) As Date
        Dim newestDate As Date = Nothing
        Try

            If DomainTimeFetchType = DomainTimeFetchTypeEnum.DomainTimeFetchTypeProcess Then
                Dim TimeProcess As New Process()
                With TimeProcess.StartInfo
                    .FileName = "NET.EXE"
                    .Arguments = "TIME"
                    .WindowStyle = ProcessWindowStyle.Hidden
                    .RedirectStandardOutput = True
                    .UseShellExecute = False
                    .WindowStyle = ProcessWindowStyle.Minimized
                End With
                TimeProcess.Start()
                TimeProcess.WaitForExit()
                Dim output As String = TimeProcess.StandardOutput.ReadToEnd

                ' Takes the text after the first "is " up to the next CRLF and converts it
                ' implicitly to a Date; a failed conversion falls back to local time only if the
                ' flag is set.
                If output.Contains("is") Then

                    Dim startPos As Integer
                    Dim EndPos As Integer

                    Try
                        startPos = output.IndexOf("is ") + 3
                        EndPos = output.IndexOf(vbCrLf, startPos)
                        newestDate = output.Substring(startPos, EndPos - startPos)
                    Catch ex As Exception
                        If bUseLocalTimeOnError Then newestDate = Now
                    End Try
                    ' If the output has no "is", this return is skipped and Date.MinValue is
                    ' returned.
                    Return newestDate
                End If
            Else
                Try
                    Dim objComputer As System.DirectoryServices.ActiveDirectory.DirectoryContext = New System.DirectoryServices.ActiveDirectory.DirectoryContext(System.DirectoryServices.ActiveDirectory.DirectoryContextType.Domain)
                    ' Asks for a domain controller that serves time, so its CurrentTime comes from
                    ' a time source rather than from an arbitrary controller.
                    Dim objDomainController As System.DirectoryServices.ActiveDirectory.DomainController = System.DirectoryServices.ActiveDirectory.DomainController.FindOne(objComputer, System.DirectoryServices.ActiveDirectory.LocatorOptions.TimeServerRequired)

                    newestDate = objDomainController.CurrentTime
                Catch ex As Exception
                    ReportError(ex, "getDomainTime", DLLogger.LogSeverity_Enum.LogSeverity_Warning, False, Nothing)
                    If bUseLocalTimeOnError Then newestDate = Now
                End Try
            End If

        Catch ex As Exception
            ReportError(ex, "getDomainTime", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try

        Return newestDate
    End Function

    Friend Function getNewestProcessTime(ByVal bUseLocalTimeOnError As Boolean) As Date
        Dim AllProcesses() As Process = System.Diagnostics.Process.GetProcesses()
        Dim NewestProcessTime As Date = Nothing
        Try
            ' Reading StartTime can throw for some processes; the catch then ends the loop,
            ' keeping the newest time found so far.
            For iCount As Integer = 0 To AllProcesses.Length - 1
                If AllProcesses(iCount).StartTime > NewestProcessTime Then NewestProcessTime = AllProcesses(iCount).StartTime
            Next
        Catch ex As Exception
            ' Local time is used only when no start time was read before the failure.
            If bUseLocalTimeOnError And NewestProcessTime = Nothing Then NewestProcessTime = Now
        End Try
        Return NewestProcessTime
    End Function

    Friend Function getLatestTBDate() As Date
        ' Four slots, indexes 0 to 3, one per time source; if a call throws, the remaining slots
        ' stay at Date.MinValue and cannot affect the maximum.
        Dim dArr(3) As Date

        Try
            dArr(0) = Now 'This computer clock
            dArr(1) = getNewestProcessTime(True)
            dArr(2) = getAtomicTime(True)
            dArr(3) = getDomainTime(True, DomainTimeFetchTypeEnum.DomainTimeFetchTypeActiveDirectory)
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try

        ' Taking the latest of all sources means moving the local clock back does not lower the
        ' result while another source reports a later time.
        Return maxOfDates(dArr)

    End Function

    Public Function IsTBExpired() As Boolean
        Dim EndDateString As String

        EndDateString = decryptTBDateString()

        ' A decrypted value that isn't a valid date counts as expired, so bad or missing data
        ' fails closed.
        If IsDate(EndDateString) = True Then
            Dim TBEndDateNonSK As Date = CType(EndDateString, Date)
            ' Expired as soon as any source's time is past the end date; a time equal to the end
            ' date is not yet expired.
            Return getLatestTBDate() > TBEndDateNonSK
        Else
            Return True
        End If
    End Function


End Class
End Namespace
