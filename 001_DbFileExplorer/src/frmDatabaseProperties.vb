' Form that hosts DlDatabaseProperties1 and forwards its SqlLib to it; assigning sqlLibControl
' reloads the control, and OK closes the form.
Imports Ascend
Imports GalteZa

Partial Public Class frmDatabaseProperties

    Public Property sqlLibControl As SqlLib
        Get
            Return DlDatabaseProperties1.sqlLibControl
        End Get
        Set(value As SqlLib)
            DlDatabaseProperties1.sqlLibControl = value
            ' LoadData runs after the assignment, so the control reloads using the new SqlLib.
            DlDatabaseProperties1.LoadData()
        End Set
    End Property
    Private Sub btnOK_ButtonClick(sender As Object, e As MouseEventArgs) Handles btnOK.ButtonClick
        Me.Close()
    End Sub

    Private Sub frmDatabaseProperties_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub
End Class
