<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHelp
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
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHelp))
            Me.HtmlPanel1 = New TheArtOfDev.HtmlRenderer.WinForms.HtmlPanel()
            Me.SuspendLayout()
            '
            'HtmlPanel1
            '
            Me.HtmlPanel1.AutoScroll = True
            Me.HtmlPanel1.AutoScrollMinSize = New System.Drawing.Size(1035, 17)
            Me.HtmlPanel1.BackColor = System.Drawing.SystemColors.Window
            Me.HtmlPanel1.BaseStylesheet = ""
            Me.HtmlPanel1.Cursor = System.Windows.Forms.Cursors.Default
            Me.HtmlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
            Me.HtmlPanel1.Location = New System.Drawing.Point(0, 0)
            Me.HtmlPanel1.Name = "HtmlPanel1"
            Me.HtmlPanel1.Size = New System.Drawing.Size(1035, 552)
            Me.HtmlPanel1.TabIndex = 0
            Me.HtmlPanel1.Text = "Loading Help..."
            Me.HtmlPanel1.UseGdiPlusTextRendering = True
            '
            'frmHelp
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(1035, 552)
            Me.Controls.Add(Me.HtmlPanel1)
            Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
            Me.Name = "frmHelp"
            Me.Text = "Quick Help"
            Me.ResumeLayout(False)

    End Sub

    Friend WithEvents HtmlPanel1 As TheArtOfDev.HtmlRenderer.WinForms.HtmlPanel
End Class
