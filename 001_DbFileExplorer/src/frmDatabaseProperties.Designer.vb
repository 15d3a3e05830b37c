<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDatabaseProperties
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDatabaseProperties))
        Me.btnOK = New DLAlphaButton()
        Me.DlDatabaseProperties1 = New dbFileExplorer.DLDatabaseProperties()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnOK.ActiveGradientLowColor = System.Drawing.Color.CornflowerBlue
        Me.btnOK.ActiveOnClick = False
        Me.btnOK.AlphaMax = CType(255, Byte)
        Me.btnOK.AlphaMin = CType(220, Byte)
        Me.btnOK.AlphaToolTip = Nothing
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.Color.Transparent
        Me.btnOK.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ActiveCaption)
        Me.btnOK.ButtonBorder = New Ascend.Border(1)
        Me.btnOK.ButtonFont = New System.Drawing.Font("Calibri", 11.25!)
        Me.btnOK.ButtonForeColor = System.Drawing.Color.Black
        Me.btnOK.ButtonForeColorHigh = System.Drawing.Color.DodgerBlue
        Me.btnOK.Caption = "Close"
        Me.btnOK.CornerRadius = New Ascend.CornerRadius(8)
        Me.btnOK.debugReset = True
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.dynamicFontSize = False
        Me.btnOK.EnterActsLikeLeftClick = True
        Me.btnOK.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.GradientHighColor = System.Drawing.Color.White
        Me.btnOK.GradientLowColor = System.Drawing.Color.Silver
        Me.btnOK.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnOK.HighColorLumiance = 1.4!
        Me.btnOK.HighlightBorder = False
        Me.btnOK.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnOK.HighlightGradientLowColor = System.Drawing.Color.LightSkyBlue
        Me.btnOK.Image = Nothing
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOK.ImageHighlight = Nothing
        Me.btnOK.ImageMakeHighlightBright = False
        Me.btnOK.IsDynamicAnimationStep = True
        Me.btnOK.IsTextColorAnimationEnabled = True
        Me.btnOK.Location = New System.Drawing.Point(347, 421)
        Me.btnOK.LowColorLuminance = 1.3!
        Me.btnOK.Margin = New System.Windows.Forms.Padding(0)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RenderMode = Ascend.Windows.Forms.RenderMode.PenAndGradient
        Me.btnOK.ShowBorderOnHighlight = False
        Me.btnOK.Size = New System.Drawing.Size(111, 32)
        Me.btnOK.TabIndex = 1
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DlDatabaseProperties1
        '
        Me.DlDatabaseProperties1.Dock = System.Windows.Forms.DockStyle.Top
        Me.DlDatabaseProperties1.Font = New System.Drawing.Font("Segoe UI Light", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlDatabaseProperties1.Location = New System.Drawing.Point(0, 0)
        Me.DlDatabaseProperties1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.DlDatabaseProperties1.Name = "DlDatabaseProperties1"
        Me.DlDatabaseProperties1.Size = New System.Drawing.Size(467, 417)
        Me.DlDatabaseProperties1.sqlLibControl = Nothing
        Me.DlDatabaseProperties1.TabIndex = 3
        '
        'frmDatabaseProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(467, 458)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.DlDatabaseProperties1)
        Me.Font = New System.Drawing.Font("Segoe UI Light", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MinimumSize = New System.Drawing.Size(16, 38)
        Me.Name = "frmDatabaseProperties"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnOK As DLAlphaButton
    Friend WithEvents DlDatabaseProperties1 As dbFileExplorer.DLDatabaseProperties
End Class
