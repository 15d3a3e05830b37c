' Host form for DlsqlFileInfo1 that closes on the OK button or when Escape is released.
Imports System.Windows.Forms

Public Class frmFileInfoHost
    Private Sub btnOK_ButtonClick(sender As Object, e As MouseEventArgs) Handles btnOK.ButtonClick
        Me.Close()
    End Sub
    ''' <summary>
    ''' Escape works whether the key event comes from the form or the hosted control.
    ''' </summary>
    Private Sub DlsqlFileInfo1_KeyUp(sender As Object, e As KeyEventArgs) Handles DlsqlFileInfo1.KeyUp, Me.KeyUp
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
End Class
