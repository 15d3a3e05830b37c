' Hosts the repository configuration control and re-raises its requests to create or reload the
' repository as its own events, passing the SqlLib connection through unchanged.
Imports System.Windows.Forms
Imports UCRepository.GalteZa
Namespace UCRepository
Public Class frmRepositoryConfigHost

    Public Event AskingToCreateRepository(ByVal sqlConn As GalteZa.SqlLib)
    Public Event AskingToReloadRepository()

    ''' <summary>
    ''' Forwards the child control's request so the form's owner sees the same event, with the same
    ''' connection.
    ''' </summary>
    Private Sub UcRepositoryConfig1_AskingToCreateRepository(ByVal sqlConn As SqlLib) Handles UcRepositoryConfig1.AskingToCreateRepository

        RaiseEvent AskingToCreateRepository(sqlConn)
    End Sub

    Private Sub UcRepositoryConfig1_AskingToReloadRepository() Handles UcRepositoryConfig1.AskingToReloadRepository

        RaiseEvent AskingToReloadRepository()
    End Sub


    Private Sub UcRepositoryConfig1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcRepositoryConfig1.Load

    End Sub
End Class
End Namespace
