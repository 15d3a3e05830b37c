''' <summary>
''' Closes this form when the btnOK2 button raises ButtonClick.
''' </summary>
Public Class frmAbout_Old1

    Private Sub btnOK_ButtonClick(sender As Object, e As EventArgs) Handles btnOK2.ButtonClick
        Me.Close()
    End Sub
End Class
