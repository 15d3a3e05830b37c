Imports GalteZa.DLLogger

Public Class frmHelp

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Needs HtmlPanel1 to exist; on a read failure the panel keeps its "Loading Help..." text.
        render(Application.StartupPath + "\html\DbFileExplorerIntro.htm")
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub render(ByVal link As String)
        Try
            Dim Html = System.IO.File.ReadAllText(link)
            'Fix up the path
            Html = Html.Replace("<img src=""./", "<img src=""./Html/")
            ' Set before Text so images load with the page, not afterwards.
            HtmlPanel1.AvoidImagesLateLoading = True
            HtmlPanel1.Text = Html
        Catch ex As Exception
            ReportError(ex, "", LogSeverity_Enum.[Error], False, Nothing)
        End Try
    End Sub

    Private Sub btnOK_ButtonClick(sender As Object, e As System.EventArgs)
        MyBase.Dispose()
    End Sub
End Class
