' Shows server properties for a SqlLib connection in the server info control. If the control ends
' up holding no connection, an error box is shown instead of the form.
Imports System.Windows.Forms
Namespace UCRepository
Public Class frmRepositoryServerInfo


    ''' <summary>
    ''' Does nothing when sqlctl is Nothing. Without a logical name, the control keeps any name it
    ''' already had.
    ''' </summary>
    Public Sub ShowServerInfo(ByVal sqlctl As GalteZa.SqlLib, Optional ByVal ServerLogicalName As String = Nothing)
        If Not sqlctl Is Nothing Then
            Me.UcServerInfo1.sqlControl = sqlctl
            If ServerLogicalName IsNot Nothing Then
                Me.UcServerInfo1.logicalServerName = ServerLogicalName
            End If
            ' The control's property is read back, rather than trusting the argument.
            If Not Me.UcServerInfo1.sqlControl Is Nothing Then
                Me.Show()
            Else
                MessageBox.Show("Could not show server properties", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Unlike ShowServerInfo, there is no Nothing guard here: a Nothing argument is assigned and
    ''' then reaches the error branch.
    ''' </summary>
    Public Sub ShowServerInfoDirect(ByVal sqlctl As GalteZa.SqlLib)

        Me.UcServerInfo1.sqlControl = sqlctl
        If Not Me.UcServerInfo1.sqlControl Is Nothing Then
            Me.Show()
        Else
            MessageBox.Show("Could not show server properties", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub
End Class
End Namespace
