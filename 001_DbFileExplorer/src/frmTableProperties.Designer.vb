<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTableProperties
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTableProperties))
        Me.btnTablePreview = New DLAlphaButton()
        Me.btnOK = New DLAlphaButton()
        Me.DlTableProperties1 = New dbFileExplorer.DLTableProperties()
        Me.btnTablePreviewLast100 = New DLAlphaButton()
        Me.btnGraph = New DLAlphaButton()
        Me.DlAlphaButton1 = New DLAlphaButton()
        Me.DlWindowResizer1 = New DLWindowResizer()
        Me.SuspendLayout()
        '
        'btnTablePreview
        '
        Me.btnTablePreview.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnTablePreview.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnTablePreview.ActiveOnClick = False
        Me.btnTablePreview.AlphaMax = CType(255, Byte)
        Me.btnTablePreview.AlphaMin = CType(222, Byte)
        Me.btnTablePreview.AlphaToolTip = Nothing
        Me.btnTablePreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnTablePreview.BackColor = System.Drawing.Color.Transparent
        Me.btnTablePreview.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ActiveCaption)
        Me.btnTablePreview.ButtonBorder = New Ascend.Border(1)
        Me.btnTablePreview.ButtonFont = New System.Drawing.Font("Calibri", 9.75!)
        Me.btnTablePreview.ButtonForeColor = System.Drawing.Color.Black
        Me.btnTablePreview.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnTablePreview.Caption = "First 100"
        Me.btnTablePreview.CornerRadius = New Ascend.CornerRadius(0)
        Me.btnTablePreview.debugReset = True
        Me.btnTablePreview.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnTablePreview.dynamicFontSize = False
        Me.btnTablePreview.EnterActsLikeLeftClick = True
        Me.btnTablePreview.FlashAlphaAnimationDelay = 1000
        Me.btnTablePreview.FlashAlphaAnimationInterval = 1500
        Me.btnTablePreview.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTablePreview.GradientHighColor = System.Drawing.Color.White
        Me.btnTablePreview.GradientLowColor = System.Drawing.Color.Silver
        Me.btnTablePreview.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnTablePreview.HighColorLumiance = 1.4!
        Me.btnTablePreview.HighlightBorder = False
        Me.btnTablePreview.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnTablePreview.HighlightGradientLowColor = System.Drawing.Color.DodgerBlue
        Me.btnTablePreview.Image = CType(resources.GetObject("btnTablePreview.Image"), System.Drawing.Image)
        Me.btnTablePreview.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTablePreview.ImageHighlight = Nothing
        Me.btnTablePreview.ImageIndex = -1
        Me.btnTablePreview.ImageKey = ""
        Me.btnTablePreview.ImageList = Nothing
        Me.btnTablePreview.ImageMakeHighlightBlue = False
        Me.btnTablePreview.ImageMakeHighlightBright = False
        Me.btnTablePreview.ImageMakeHighlightGreen = False
        Me.btnTablePreview.ImageMakeHighlightRed = False
        Me.btnTablePreview.ImageMakeHighlightYellow = False
        Me.btnTablePreview.IsDynamicAnimationStep = True
        Me.btnTablePreview.Location = New System.Drawing.Point(81, 430)
        Me.btnTablePreview.LowColorLuminance = 1.3!
        Me.btnTablePreview.Margin = New System.Windows.Forms.Padding(0)
        Me.btnTablePreview.Name = "btnTablePreview"
        Me.btnTablePreview.RenderMode = Ascend.Windows.Forms.RenderMode.Mode_Optimize
        Me.btnTablePreview.ShowBorderOnHighlight = False
        Me.btnTablePreview.Size = New System.Drawing.Size(86, 32)
        Me.btnTablePreview.TabIndex = 4
        Me.btnTablePreview.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnOK
        '
        Me.btnOK.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnOK.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnOK.ActiveOnClick = False
        Me.btnOK.AlphaMax = CType(255, Byte)
        Me.btnOK.AlphaMin = CType(150, Byte)
        Me.btnOK.AlphaToolTip = Nothing
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.Color.Transparent
        Me.btnOK.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ActiveCaption)
        Me.btnOK.ButtonBorder = New Ascend.Border(1)
        Me.btnOK.ButtonFont = New System.Drawing.Font("Calibri", 11.25!)
        Me.btnOK.ButtonForeColor = System.Drawing.Color.Black
        Me.btnOK.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnOK.Caption = "Close"
        Me.btnOK.CornerRadius = New Ascend.CornerRadius(8)
        Me.btnOK.debugReset = True
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.dynamicFontSize = False
        Me.btnOK.EnterActsLikeLeftClick = True
        Me.btnOK.FlashAlphaAnimationDelay = 1000
        Me.btnOK.FlashAlphaAnimationInterval = 1500
        Me.btnOK.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.GradientHighColor = System.Drawing.Color.White
        Me.btnOK.GradientLowColor = System.Drawing.Color.Silver
        Me.btnOK.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnOK.HighColorLumiance = 1.4!
        Me.btnOK.HighlightBorder = False
        Me.btnOK.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnOK.HighlightGradientLowColor = System.Drawing.Color.DodgerBlue
        Me.btnOK.Image = Nothing
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOK.ImageHighlight = Nothing
        Me.btnOK.ImageIndex = -1
        Me.btnOK.ImageKey = ""
        Me.btnOK.ImageList = Nothing
        Me.btnOK.ImageMakeHighlightBlue = False
        Me.btnOK.ImageMakeHighlightBright = False
        Me.btnOK.ImageMakeHighlightGreen = False
        Me.btnOK.ImageMakeHighlightRed = False
        Me.btnOK.ImageMakeHighlightYellow = False
        Me.btnOK.IsDynamicAnimationStep = True
        Me.btnOK.Location = New System.Drawing.Point(436, 428)
        Me.btnOK.LowColorLuminance = 1.3!
        Me.btnOK.Margin = New System.Windows.Forms.Padding(0)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RenderMode = Ascend.Windows.Forms.RenderMode.Mode_Optimize
        Me.btnOK.ShowBorderOnHighlight = False
        Me.btnOK.Size = New System.Drawing.Size(129, 32)
        Me.btnOK.TabIndex = 2
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DlTableProperties1
        '
        Me.DlTableProperties1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DlTableProperties1.BackColor = System.Drawing.Color.Transparent
        Me.DlTableProperties1.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlTableProperties1.IncludeWindowHeader = True
        Me.DlTableProperties1.Location = New System.Drawing.Point(-1, -2)
        Me.DlTableProperties1.Name = "DlTableProperties1"
        Me.DlTableProperties1.Size = New System.Drawing.Size(595, 429)
        Me.DlTableProperties1.sqlLibControl = Nothing
        Me.DlTableProperties1.TabIndex = 3
        Me.DlTableProperties1.TableName = ""
        '
        'btnTablePreviewLast100
        '
        Me.btnTablePreviewLast100.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnTablePreviewLast100.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnTablePreviewLast100.ActiveOnClick = False
        Me.btnTablePreviewLast100.AlphaMax = CType(255, Byte)
        Me.btnTablePreviewLast100.AlphaMin = CType(222, Byte)
        Me.btnTablePreviewLast100.AlphaToolTip = Nothing
        Me.btnTablePreviewLast100.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnTablePreviewLast100.BackColor = System.Drawing.Color.Transparent
        Me.btnTablePreviewLast100.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ActiveCaption)
        Me.btnTablePreviewLast100.ButtonBorder = New Ascend.Border(1)
        Me.btnTablePreviewLast100.ButtonFont = New System.Drawing.Font("Calibri", 9.75!)
        Me.btnTablePreviewLast100.ButtonForeColor = System.Drawing.Color.Black
        Me.btnTablePreviewLast100.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnTablePreviewLast100.Caption = "Last 100"
        Me.btnTablePreviewLast100.CornerRadius = New Ascend.CornerRadius(0, 12, 0, 12)
        Me.btnTablePreviewLast100.debugReset = True
        Me.btnTablePreviewLast100.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnTablePreviewLast100.dynamicFontSize = False
        Me.btnTablePreviewLast100.EnterActsLikeLeftClick = True
        Me.btnTablePreviewLast100.FlashAlphaAnimationDelay = 1000
        Me.btnTablePreviewLast100.FlashAlphaAnimationInterval = 1500
        Me.btnTablePreviewLast100.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTablePreviewLast100.GradientHighColor = System.Drawing.Color.White
        Me.btnTablePreviewLast100.GradientLowColor = System.Drawing.Color.Silver
        Me.btnTablePreviewLast100.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnTablePreviewLast100.HighColorLumiance = 1.4!
        Me.btnTablePreviewLast100.HighlightBorder = False
        Me.btnTablePreviewLast100.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnTablePreviewLast100.HighlightGradientLowColor = System.Drawing.Color.DodgerBlue
        Me.btnTablePreviewLast100.Image = CType(resources.GetObject("btnTablePreviewLast100.Image"), System.Drawing.Image)
        Me.btnTablePreviewLast100.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTablePreviewLast100.ImageHighlight = Nothing
        Me.btnTablePreviewLast100.ImageIndex = -1
        Me.btnTablePreviewLast100.ImageKey = ""
        Me.btnTablePreviewLast100.ImageList = Nothing
        Me.btnTablePreviewLast100.ImageMakeHighlightBlue = False
        Me.btnTablePreviewLast100.ImageMakeHighlightBright = False
        Me.btnTablePreviewLast100.ImageMakeHighlightGreen = False
        Me.btnTablePreviewLast100.ImageMakeHighlightRed = False
        Me.btnTablePreviewLast100.ImageMakeHighlightYellow = False
        Me.btnTablePreviewLast100.IsDynamicAnimationStep = True
        Me.btnTablePreviewLast100.Location = New System.Drawing.Point(166, 430)
        Me.btnTablePreviewLast100.LowColorLuminance = 1.3!
        Me.btnTablePreviewLast100.Margin = New System.Windows.Forms.Padding(0)
        Me.btnTablePreviewLast100.Name = "btnTablePreviewLast100"
        Me.btnTablePreviewLast100.RenderMode = Ascend.Windows.Forms.RenderMode.Mode_Optimize
        Me.btnTablePreviewLast100.ShowBorderOnHighlight = False
        Me.btnTablePreviewLast100.Size = New System.Drawing.Size(86, 32)
        Me.btnTablePreviewLast100.TabIndex = 5
        Me.btnTablePreviewLast100.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnGraph
        '
        Me.btnGraph.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnGraph.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnGraph.ActiveOnClick = False
        Me.btnGraph.AlphaMax = CType(255, Byte)
        Me.btnGraph.AlphaMin = CType(220, Byte)
        Me.btnGraph.AlphaToolTip = "Show table size as Graph"
        Me.btnGraph.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnGraph.BackColor = System.Drawing.Color.Transparent
        Me.btnGraph.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ActiveCaption)
        Me.btnGraph.ButtonBorder = New Ascend.Border(1)
        Me.btnGraph.ButtonFont = New System.Drawing.Font("Calibri", 9.75!)
        Me.btnGraph.ButtonForeColor = System.Drawing.Color.Black
        Me.btnGraph.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnGraph.Caption = ""
        Me.btnGraph.CornerRadius = New Ascend.CornerRadius(6)
        Me.btnGraph.debugReset = True
        Me.btnGraph.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnGraph.dynamicFontSize = False
        Me.btnGraph.EnterActsLikeLeftClick = True
        Me.btnGraph.FlashAlphaAnimationDelay = 1000
        Me.btnGraph.FlashAlphaAnimationInterval = 1500
        Me.btnGraph.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGraph.GradientHighColor = System.Drawing.Color.White
        Me.btnGraph.GradientLowColor = System.Drawing.Color.Silver
        Me.btnGraph.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnGraph.HighColorLumiance = 1.4!
        Me.btnGraph.HighlightBorder = False
        Me.btnGraph.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnGraph.HighlightGradientLowColor = System.Drawing.Color.DodgerBlue
        Me.btnGraph.Image = My.Resources.Resources._1337844026_pie_chart
        Me.btnGraph.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnGraph.ImageHighlight = Nothing
        Me.btnGraph.ImageIndex = -1
        Me.btnGraph.ImageKey = ""
        Me.btnGraph.ImageList = Nothing
        Me.btnGraph.ImageMakeHighlightBlue = False
        Me.btnGraph.ImageMakeHighlightBright = False
        Me.btnGraph.ImageMakeHighlightGreen = False
        Me.btnGraph.ImageMakeHighlightRed = False
        Me.btnGraph.ImageMakeHighlightYellow = False
        Me.btnGraph.IsDynamicAnimationStep = True
        Me.btnGraph.Location = New System.Drawing.Point(325, 430)
        Me.btnGraph.LowColorLuminance = 1.3!
        Me.btnGraph.Margin = New System.Windows.Forms.Padding(0)
        Me.btnGraph.Name = "btnGraph"
        Me.btnGraph.RenderMode = Ascend.Windows.Forms.RenderMode.Mode_Optimize
        Me.btnGraph.ShowBorderOnHighlight = False
        Me.btnGraph.Size = New System.Drawing.Size(61, 32)
        Me.btnGraph.TabIndex = 6
        Me.btnGraph.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DlAlphaButton1
        '
        Me.DlAlphaButton1.ActiveGradientHighColor = System.Drawing.Color.White
        Me.DlAlphaButton1.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.DlAlphaButton1.ActiveOnClick = False
        Me.DlAlphaButton1.AlphaMax = CType(255, Byte)
        Me.DlAlphaButton1.AlphaMin = CType(200, Byte)
        Me.DlAlphaButton1.AlphaToolTip = Nothing
        Me.DlAlphaButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DlAlphaButton1.BackColor = System.Drawing.Color.Transparent
        Me.DlAlphaButton1.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ActiveCaption)
        Me.DlAlphaButton1.ButtonBorder = New Ascend.Border(1)
        Me.DlAlphaButton1.ButtonFont = New System.Drawing.Font("Calibri", 9.75!)
        Me.DlAlphaButton1.ButtonForeColor = System.Drawing.Color.Black
        Me.DlAlphaButton1.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.DlAlphaButton1.Caption = "Preview"
        Me.DlAlphaButton1.CornerRadius = New Ascend.CornerRadius(12, 0, 12, 0)
        Me.DlAlphaButton1.debugReset = True
        Me.DlAlphaButton1.DialogResult = System.Windows.Forms.DialogResult.None
        Me.DlAlphaButton1.dynamicFontSize = False
        Me.DlAlphaButton1.Enabled = False
        Me.DlAlphaButton1.EnterActsLikeLeftClick = True
        Me.DlAlphaButton1.FlashAlphaAnimationDelay = 1000
        Me.DlAlphaButton1.FlashAlphaAnimationInterval = 1500
        Me.DlAlphaButton1.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlAlphaButton1.GradientHighColor = System.Drawing.Color.White
        Me.DlAlphaButton1.GradientLowColor = System.Drawing.Color.Silver
        Me.DlAlphaButton1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.DlAlphaButton1.HighColorLumiance = 1.4!
        Me.DlAlphaButton1.HighlightBorder = False
        Me.DlAlphaButton1.HighlightGradientHighColor = System.Drawing.Color.White
        Me.DlAlphaButton1.HighlightGradientLowColor = System.Drawing.Color.DodgerBlue
        Me.DlAlphaButton1.Image = My.Resources.Resources.search_16
        Me.DlAlphaButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.DlAlphaButton1.ImageHighlight = Nothing
        Me.DlAlphaButton1.ImageIndex = -1
        Me.DlAlphaButton1.ImageKey = ""
        Me.DlAlphaButton1.ImageList = Nothing
        Me.DlAlphaButton1.ImageMakeHighlightBlue = False
        Me.DlAlphaButton1.ImageMakeHighlightBright = False
        Me.DlAlphaButton1.ImageMakeHighlightGreen = False
        Me.DlAlphaButton1.ImageMakeHighlightRed = False
        Me.DlAlphaButton1.ImageMakeHighlightYellow = False
        Me.DlAlphaButton1.IsDynamicAnimationStep = True
        Me.DlAlphaButton1.Location = New System.Drawing.Point(10, 430)
        Me.DlAlphaButton1.LowColorLuminance = 1.3!
        Me.DlAlphaButton1.Margin = New System.Windows.Forms.Padding(0)
        Me.DlAlphaButton1.Name = "DlAlphaButton1"
        Me.DlAlphaButton1.RenderMode = Ascend.Windows.Forms.RenderMode.Mode_Optimize
        Me.DlAlphaButton1.ShowBorderOnHighlight = False
        Me.DlAlphaButton1.Size = New System.Drawing.Size(72, 32)
        Me.DlAlphaButton1.TabIndex = 7
        Me.DlAlphaButton1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DlWindowResizer1
        '
        Me.DlWindowResizer1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DlWindowResizer1.AnchorInParentWindow = True
        Me.DlWindowResizer1.BackColor = System.Drawing.Color.Transparent
        Me.DlWindowResizer1.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlWindowResizer1.IconStyle = 2
        Me.DlWindowResizer1.Location = New System.Drawing.Point(577, 447)
        Me.DlWindowResizer1.MoveDoEvents = False
        Me.DlWindowResizer1.MoveRefresh = True
        Me.DlWindowResizer1.Name = "DlWindowResizer1"
        Me.DlWindowResizer1.Size = New System.Drawing.Size(19, 20)
        Me.DlWindowResizer1.TabIndex = 8
        '
        'frmTableProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(594, 465)
        Me.ControlBox = False
        Me.Controls.Add(Me.DlWindowResizer1)
        Me.Controls.Add(Me.DlAlphaButton1)
        Me.Controls.Add(Me.DlTableProperties1)
        Me.Controls.Add(Me.btnGraph)
        Me.Controls.Add(Me.btnTablePreviewLast100)
        Me.Controls.Add(Me.btnTablePreview)
        Me.Controls.Add(Me.btnOK)
        Me.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(48, 48)
        Me.Name = "frmTableProperties"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As DLAlphaButton
    Friend WithEvents DlTableProperties1 As dbFileExplorer.DLTableProperties
    Friend WithEvents btnTablePreview As DLAlphaButton
    Friend WithEvents btnTablePreviewLast100 As DLAlphaButton
    Friend WithEvents btnGraph As DLAlphaButton
    Friend WithEvents DlAlphaButton1 As DLAlphaButton
    Friend WithEvents DlWindowResizer1 As DLWindowResizer
End Class
