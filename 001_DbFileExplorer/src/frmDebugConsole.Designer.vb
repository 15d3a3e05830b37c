<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDebugConsole
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DlDebugConsole1 = New DLDebugConsole()
        Me.SuspendLayout()
        '
        'DlDebugConsole1
        '
        Me.DlDebugConsole1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DlDebugConsole1.Name = "DlDebugConsole1"
        '
        'frmDebugConsole
        '
        Me.ClientSize = New System.Drawing.Size(700, 300)
        Me.Controls.Add(Me.DlDebugConsole1)
        Me.Name = "frmDebugConsole"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Text = "Debug Console"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DlDebugConsole1 As DLDebugConsole
End Class
