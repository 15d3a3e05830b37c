<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTableViewer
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
        Me.DlTableViewer1 = New GalteZa.DLTableViewer()
        Me.SuspendLayout()
        '
        'DlTableViewer1
        '
        Me.DlTableViewer1.AllowBuiltInContextMenu = True
        Me.DlTableViewer1.closeButtonVisible = True
        Me.DlTableViewer1.DisplayBoldHeaders = True
        Me.DlTableViewer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DlTableViewer1.MultiSelect = True
        Me.DlTableViewer1.Name = "DlTableViewer1"
        Me.DlTableViewer1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        '
        'frmTableViewer
        '
        Me.ClientSize = New System.Drawing.Size(900, 560)
        Me.Controls.Add(Me.DlTableViewer1)
        Me.Name = "frmTableViewer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Table Preview"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DlTableViewer1 As GalteZa.DLTableViewer
End Class
