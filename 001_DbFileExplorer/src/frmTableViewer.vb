''' <summary>
''' The table preview window (TOP 100 rows) that previewTable fills and shows.
''' </summary>
Public Class frmTableViewer

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmTableViewer_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.Text = DlTableViewer1.Title
    End Sub

End Class
