''' <summary>
''' Hosts a server-information control: ShowServerInfo gives it a non-null SqlLib and any supplied
''' logical server name, then shows the form, or an error box if its sqlControl reads Nothing; null
''' input does nothing.
''' </summary>
Public Class frmServerInfoHost

    Public Sub ShowServerInfo(ByVal sqlctl As GalteZa.SqlLib, Optional ByVal ServerLogicalName As String = Nothing)

        If sqlctl Is Nothing = False Then

            UcServerInfo1.sqlControl = sqlctl

            If ServerLogicalName Is Nothing = False Then UcServerInfo1.logicalServerName = ServerLogicalName

            If Not UcServerInfo1.sqlControl Is Nothing Then
                Me.Show()
            Else
                MessageBox.Show("Could not show server properties", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        End If

    End Sub

End Class
