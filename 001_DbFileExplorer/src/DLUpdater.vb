Imports System.Net
Imports System.Xml

''' <summary>
''' The version check and download behind the About window and the log-on window's notice. The
''' upgrade XML at xmlHttpPath (a URL, or a file name read from the program's folder) names the
''' latest version and where its installer is:
''' &lt;upgrade&gt;&lt;version&gt;1.0.0.0&lt;/version&gt;&lt;download&gt;url or file&lt;/download&gt;&lt;/upgrade&gt;
''' </summary>
Public Class DLUpdater

    Public Event DownloadCompleted(isSuccess As Boolean)
    Public Event DownloadProgress(prDone As Integer)

    Public Property xmlHttpPath As String
    Public Property CurrentVersion As String
    Public Property LatestVersion As String
    Public Property DownloadUrl As Uri
    Public Property LocalFile As String

    Private WithEvents client As WebClient

    Public Sub New(version As String)
        CurrentVersion = version
    End Sub

    Public Function LoadUpgradeXML() As Boolean
        Try
            Dim xmlUri As New Uri(New Uri(Application.StartupPath & IO.Path.DirectorySeparatorChar), xmlHttpPath)
            Dim doc As New XmlDocument
            doc.Load(xmlUri.AbsoluteUri)
            LatestVersion = doc.SelectSingleNode("/upgrade/version").InnerText.Trim
            Dim download = doc.SelectSingleNode("/upgrade/download")
            If download IsNot Nothing AndAlso download.InnerText.Trim <> "" Then DownloadUrl = New Uri(xmlUri, download.InnerText.Trim)
            Return True
        Catch ex As Exception
            ReportError(ex, "DLUpdater.LoadUpgradeXML", DLLogger.LogSeverity_Enum.Warning, False, xmlHttpPath)
            Return False
        End Try
    End Function

    ''' <summary>True when the loaded XML names a version above the running one.</summary>
    Public Function IsUpdateRequired() As Boolean
        If LatestVersion Is Nothing Then Return False
        Return New Version(LatestVersion) > New Version(CurrentVersion)
    End Function

    ''' <summary>Downloads the installer into the temporary folder (LocalFile) in the background.</summary>
    Public Sub DownloadNewVersion()
        If DownloadUrl Is Nothing Then
            RaiseEvent DownloadCompleted(False)
            Return
        End If
        LocalFile = IO.Path.Combine(IO.Path.GetTempPath, IO.Path.GetFileName(DownloadUrl.LocalPath))
        client = New WebClient
        client.DownloadFileAsync(DownloadUrl, LocalFile)
    End Sub

    Private Sub client_DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs) Handles client.DownloadProgressChanged
        RaiseEvent DownloadProgress(e.ProgressPercentage)
    End Sub

    Private Sub client_DownloadFileCompleted(sender As Object, e As ComponentModel.AsyncCompletedEventArgs) Handles client.DownloadFileCompleted
        If e.Error IsNot Nothing Then ReportError(e.Error, "DLUpdater.DownloadNewVersion", DLLogger.LogSeverity_Enum.Error, False, DownloadUrl.ToString)
        RaiseEvent DownloadCompleted(e.Error Is Nothing AndAlso Not e.Cancelled)
    End Sub

End Class
