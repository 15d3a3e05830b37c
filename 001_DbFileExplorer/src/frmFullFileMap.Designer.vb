<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFullFileMap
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
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFullFileMap))
		Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
		Me.PanelRefresh = New System.Windows.Forms.Panel()
		Me.lblRefData = New System.Windows.Forms.Label()
		Me.chkAutoRefresh = New System.Windows.Forms.CheckBox()
		Me.chkShowOnlyIOActivity = New System.Windows.Forms.CheckBox()
		Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.lblReadPerSecond = New System.Windows.Forms.Label()
		Me.lblWritePerSecond = New System.Windows.Forms.Label()
		Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
		Me.btnRefresh = New DLAlphaButton()
		Me.DlTableViewer1 = New GalteZa.DLTableViewer()
		Me.PanelRefresh.SuspendLayout()
		Me.FlowLayoutPanel1.SuspendLayout()
		Me.FlowLayoutPanel2.SuspendLayout()
		Me.SuspendLayout()
		'
		'Timer1
		'
		Me.Timer1.Interval = 5000
		'
		'ProgressBar1
		'
		Me.ProgressBar1.Location = New System.Drawing.Point(135, 5)
		Me.ProgressBar1.Name = "ProgressBar1"
		Me.ProgressBar1.Size = New System.Drawing.Size(162, 21)
		Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
		Me.ProgressBar1.TabIndex = 1
		Me.ProgressBar1.Value = 100
		'
		'PanelRefresh
		'
		Me.PanelRefresh.Controls.Add(Me.ProgressBar1)
		Me.PanelRefresh.Controls.Add(Me.lblRefData)
		Me.FlowLayoutPanel2.SetFlowBreak(Me.PanelRefresh, True)
		Me.PanelRefresh.Location = New System.Drawing.Point(424, 0)
		Me.PanelRefresh.Margin = New System.Windows.Forms.Padding(0)
		Me.PanelRefresh.Name = "PanelRefresh"
		Me.PanelRefresh.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
		Me.PanelRefresh.Size = New System.Drawing.Size(312, 29)
		Me.PanelRefresh.TabIndex = 2
		'
		'lblRefData
		'
		Me.lblRefData.AutoSize = True
		Me.lblRefData.Font = New System.Drawing.Font("Calibri Light", 11.0!)
		Me.lblRefData.ForeColor = System.Drawing.Color.Green
		Me.lblRefData.Location = New System.Drawing.Point(13, 3)
		Me.lblRefData.Name = "lblRefData"
		Me.lblRefData.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
		Me.lblRefData.Size = New System.Drawing.Size(114, 23)
		Me.lblRefData.TabIndex = 2
		Me.lblRefData.Text = "Refreshing Data..."
		'
		'chkAutoRefresh
		'
		Me.chkAutoRefresh.AutoSize = True
		Me.chkAutoRefresh.Checked = True
		Me.chkAutoRefresh.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkAutoRefresh.Font = New System.Drawing.Font("Calibri Light", 10.0!)
		Me.chkAutoRefresh.Location = New System.Drawing.Point(53, 3)
		Me.chkAutoRefresh.Name = "chkAutoRefresh"
		Me.chkAutoRefresh.Padding = New System.Windows.Forms.Padding(30, 5, 0, 0)
		Me.chkAutoRefresh.Size = New System.Drawing.Size(161, 26)
		Me.chkAutoRefresh.TabIndex = 3
		Me.chkAutoRefresh.Text = "Automatic Refresh"
		Me.chkAutoRefresh.UseVisualStyleBackColor = True
		'
		'chkShowOnlyIOActivity
		'
		Me.chkShowOnlyIOActivity.AutoSize = True
		Me.chkShowOnlyIOActivity.Font = New System.Drawing.Font("Calibri Light", 10.0!)
		Me.chkShowOnlyIOActivity.Location = New System.Drawing.Point(220, 3)
		Me.chkShowOnlyIOActivity.Name = "chkShowOnlyIOActivity"
		Me.chkShowOnlyIOActivity.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
		Me.chkShowOnlyIOActivity.Size = New System.Drawing.Size(201, 26)
		Me.chkShowOnlyIOActivity.TabIndex = 4
		Me.chkShowOnlyIOActivity.Text = "Only show files with I/O activity"
		Me.chkShowOnlyIOActivity.UseVisualStyleBackColor = True
		'
		'FlowLayoutPanel1
		'
		Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.FlowLayoutPanel1.BackColor = System.Drawing.Color.Gainsboro
		Me.FlowLayoutPanel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.FlowLayoutPanel1.Controls.Add(Me.Label1)
		Me.FlowLayoutPanel1.Controls.Add(Me.lblReadPerSecond)
		Me.FlowLayoutPanel1.Controls.Add(Me.lblWritePerSecond)
		Me.FlowLayoutPanel1.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FlowLayoutPanel1.Location = New System.Drawing.Point(322, 6)
		Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
		Me.FlowLayoutPanel1.Size = New System.Drawing.Size(430, 22)
		Me.FlowLayoutPanel1.TabIndex = 5
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(3, 0)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(195, 18)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "Totals (estimated per second):"
		'
		'lblReadPerSecond
		'
		Me.lblReadPerSecond.AutoSize = True
		Me.lblReadPerSecond.ForeColor = System.Drawing.Color.Green
		Me.lblReadPerSecond.Location = New System.Drawing.Point(204, 0)
		Me.lblReadPerSecond.Name = "lblReadPerSecond"
		Me.lblReadPerSecond.Size = New System.Drawing.Size(70, 18)
		Me.lblReadPerSecond.TabIndex = 0
		Me.lblReadPerSecond.Text = "Read: N/A"
		'
		'lblWritePerSecond
		'
		Me.lblWritePerSecond.AutoSize = True
		Me.lblWritePerSecond.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.lblWritePerSecond.Location = New System.Drawing.Point(280, 0)
		Me.lblWritePerSecond.Name = "lblWritePerSecond"
		Me.lblWritePerSecond.Size = New System.Drawing.Size(75, 18)
		Me.lblWritePerSecond.TabIndex = 1
		Me.lblWritePerSecond.Text = "Write: N/A"
		'
		'FlowLayoutPanel2
		'
		Me.FlowLayoutPanel2.Controls.Add(Me.btnRefresh)
		Me.FlowLayoutPanel2.Controls.Add(Me.chkAutoRefresh)
		Me.FlowLayoutPanel2.Controls.Add(Me.chkShowOnlyIOActivity)
		Me.FlowLayoutPanel2.Controls.Add(Me.PanelRefresh)
		Me.FlowLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.FlowLayoutPanel2.Font = New System.Drawing.Font("Calibri Light", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FlowLayoutPanel2.Location = New System.Drawing.Point(0, 628)
		Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
		Me.FlowLayoutPanel2.Size = New System.Drawing.Size(966, 35)
		Me.FlowLayoutPanel2.TabIndex = 6
		'
		'btnRefresh
		'
		Me.btnRefresh.ActiveGradientHighColor = System.Drawing.Color.White
		Me.btnRefresh.ActiveGradientLowColor = System.Drawing.Color.Silver
		Me.btnRefresh.ActiveOnClick = False
		Me.btnRefresh.AlphaMax = CType(255, Byte)
		Me.btnRefresh.AlphaMin = CType(222, Byte)
		Me.btnRefresh.AlphaToolTip = "Refresh"
		Me.btnRefresh.BackColor = System.Drawing.Color.Transparent
		Me.btnRefresh.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ActiveCaption)
		Me.btnRefresh.ButtonBorder = New Ascend.Border(CType(1, Short))
		Me.btnRefresh.ButtonFont = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnRefresh.ButtonForeColor = System.Drawing.Color.Black
		Me.btnRefresh.ButtonForeColorHigh = System.Drawing.Color.Black
		Me.btnRefresh.Caption = ""
		Me.btnRefresh.CornerRadius = New Ascend.CornerRadius(CType(8, Short))
		Me.btnRefresh.debugReset = True
		Me.btnRefresh.DialogResult = System.Windows.Forms.DialogResult.None
		Me.btnRefresh.dynamicFontSize = False
		Me.btnRefresh.EnterActsLikeLeftClick = True
		Me.btnRefresh.FlashAlphaAnimationDelay = 1000
		Me.btnRefresh.FlashAlphaAnimationInterval = 1500
		Me.btnRefresh.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnRefresh.GradientHighColor = System.Drawing.Color.White
		Me.btnRefresh.GradientLowColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.btnRefresh.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
		Me.btnRefresh.HighColorLumiance = 1.4!
		Me.btnRefresh.HighlightBorder = False
		Me.btnRefresh.HighlightGradientHighColor = System.Drawing.Color.White
		Me.btnRefresh.HighlightGradientLowColor = System.Drawing.Color.DodgerBlue
		Me.btnRefresh.Image = CType(resources.GetObject("btnRefresh.Image"), System.Drawing.Image)
		Me.btnRefresh.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.btnRefresh.ImageHighlight = Nothing
		Me.btnRefresh.ImageIndex = -1
		Me.btnRefresh.ImageKey = ""
		Me.btnRefresh.ImageList = Nothing
		Me.btnRefresh.ImageMakeHighlightBlue = False
		Me.btnRefresh.ImageMakeHighlightBright = False
		Me.btnRefresh.ImageMakeHighlightGreen = False
		Me.btnRefresh.ImageMakeHighlightRed = False
		Me.btnRefresh.ImageMakeHighlightYellow = False
		Me.btnRefresh.IsDynamicAnimationStep = True
		Me.btnRefresh.Location = New System.Drawing.Point(10, 0)
		Me.btnRefresh.LowColorLuminance = 1.3!
		Me.btnRefresh.Margin = New System.Windows.Forms.Padding(10, 0, 0, 0)
		Me.btnRefresh.Name = "btnRefresh"
		Me.btnRefresh.RenderMode = CType(2, Ascend.Windows.Forms.RenderMode)
		Me.btnRefresh.ShowBorderOnHighlight = False
		Me.btnRefresh.Size = New System.Drawing.Size(40, 34)
		Me.btnRefresh.TabIndex = 5
		Me.btnRefresh.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'DlTableViewer1
		'
		Me.DlTableViewer1.AllowBuiltInContextMenu = True
		Me.DlTableViewer1.AllowModifySQL = False
		Me.DlTableViewer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.DlTableViewer1.closeButtonVisible = True
		Me.DlTableViewer1.ColumnColors = Nothing
		Me.DlTableViewer1.ColumnValueColors = Nothing
		Me.DlTableViewer1.DisplayBoldHeaders = True
		Me.DlTableViewer1.Font = New System.Drawing.Font("Calibri", 9.25!)
		Me.DlTableViewer1.Icon = CType(resources.GetObject("DlTableViewer1.Icon"), System.Drawing.Icon)
		Me.DlTableViewer1.Location = New System.Drawing.Point(-5, -3)
		Me.DlTableViewer1.MaxButtonVisible = True
		Me.DlTableViewer1.MinButtonVisible = True
		Me.DlTableViewer1.MultiSelect = True
		Me.DlTableViewer1.Name = "DlTableViewer1"
		Me.DlTableViewer1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
		Me.DlTableViewer1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
		Me.DlTableViewer1.SendEventInsteadOfClosing = False
		Me.DlTableViewer1.shadeButtonVisible = False
		Me.DlTableViewer1.Size = New System.Drawing.Size(975, 629)
		Me.DlTableViewer1.SqlLibConnection = Nothing
		Me.DlTableViewer1.SqlStatement = Nothing
		Me.DlTableViewer1.TabIndex = 0
		Me.DlTableViewer1.Title = " Full File Map (Tip: Right-Click to Filter)"
		Me.DlTableViewer1.WR = Nothing
		'
		'frmFullFileMap
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(966, 663)
		Me.ControlBox = False
		Me.Controls.Add(Me.FlowLayoutPanel2)
		Me.Controls.Add(Me.FlowLayoutPanel1)
		Me.Controls.Add(Me.DlTableViewer1)
		Me.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MinimumSize = New System.Drawing.Size(16, 38)
		Me.Name = "frmFullFileMap"
		Me.PanelRefresh.ResumeLayout(False)
		Me.PanelRefresh.PerformLayout()
		Me.FlowLayoutPanel1.ResumeLayout(False)
		Me.FlowLayoutPanel1.PerformLayout()
		Me.FlowLayoutPanel2.ResumeLayout(False)
		Me.FlowLayoutPanel2.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents DlTableViewer1 As GalteZa.DLTableViewer
	Friend WithEvents Timer1 As System.Windows.Forms.Timer
	Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
	Friend WithEvents PanelRefresh As System.Windows.Forms.Panel
	Friend WithEvents lblRefData As System.Windows.Forms.Label
	Friend WithEvents chkAutoRefresh As System.Windows.Forms.CheckBox
	Friend WithEvents chkShowOnlyIOActivity As System.Windows.Forms.CheckBox
	Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
	Friend WithEvents lblReadPerSecond As Label
	Friend WithEvents lblWritePerSecond As Label
	Friend WithEvents FlowLayoutPanel2 As FlowLayoutPanel
	Friend WithEvents Label1 As Label
	Friend WithEvents btnRefresh As DLAlphaButton
End Class
