Namespace UCRepository
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRepositoryConfigHost
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.UcRepositoryConfig1 = New Global.UCRepository.UCRepositoryConfig()
        Me.SuspendLayout()
        '
        'UcRepositoryConfig1
        '
        Me.UcRepositoryConfig1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcRepositoryConfig1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UcRepositoryConfig1.Location = New System.Drawing.Point(3, 2)
        Me.UcRepositoryConfig1.Name = "UcRepositoryConfig1"
        Me.UcRepositoryConfig1.Size = New System.Drawing.Size(502, 414)
        Me.UcRepositoryConfig1.TabIndex = 0
        '
        'frmRepositoryConfigHost
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(506, 416)
        Me.Controls.Add(Me.UcRepositoryConfig1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MinimumSize = New System.Drawing.Size(22, 39)
        Me.Name = "frmRepositoryConfigHost"
        Me.Text = "Repository Configuration"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UcRepositoryConfig1 As Global.UCRepository.UCRepositoryConfig
End Class
End Namespace
