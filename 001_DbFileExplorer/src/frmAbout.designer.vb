<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmAbout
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lnkHomepage = New System.Windows.Forms.LinkLabel()
        Me.pUpgradeProgress = New System.Windows.Forms.Panel()
        Me.lblDownloading = New System.Windows.Forms.Label()
        Me.pbUpgrade = New System.Windows.Forms.ProgressBar()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.TimerThreadCheckingForUpgrade = New System.Windows.Forms.Timer(Me.components)
        Me.lblLatestVersionRunning = New System.Windows.Forms.Label()
        Me.lblNewVersionAvailable = New System.Windows.Forms.Label()
        Me.pbUpgrade1 = New System.Windows.Forms.Panel()
        Me.btnUpgrade = New System.Windows.Forms.Button()
        Me.cVersionCheck = New MRG.Controls.UI.LoadingCircle()
        Me.lblCheckingForLatestVersion = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.linkFeedback = New System.Windows.Forms.LinkLabel()
        Me.ContactLinks1 = New ContactLinks()
        Me.lnkChangeLog = New System.Windows.Forms.LinkLabel()
        Me.imgLatestVersionOkIcon = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.btnOK2 = New GalteZa.DLAlphaButton()
        Me.DlWindowTitle1 = New DLWindowTitle()
        Me.lblRegInfo = New System.Windows.Forms.Label()
        Me.pUpgradeProgress.SuspendLayout()
        Me.pbUpgrade1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.imgLatestVersionOkIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(23, 74)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 25)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'lnkHomepage
        '
        Me.lnkHomepage.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkHomepage.AutoSize = True
        Me.lnkHomepage.BackColor = System.Drawing.Color.Transparent
        Me.lnkHomepage.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkHomepage.Location = New System.Drawing.Point(327, 147)
        Me.lnkHomepage.Name = "lnkHomepage"
        Me.lnkHomepage.Size = New System.Drawing.Size(235, 25)
        Me.lnkHomepage.TabIndex = 8
        Me.lnkHomepage.TabStop = True
        Me.lnkHomepage.Text = "http://www.dbtools.example"
        Me.lnkHomepage.Visible = False
        Me.lnkHomepage.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        '
        'pUpgradeProgress
        '
        Me.pUpgradeProgress.BackColor = System.Drawing.Color.Gainsboro
        Me.pUpgradeProgress.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pUpgradeProgress.Controls.Add(Me.lblDownloading)
        Me.pUpgradeProgress.Controls.Add(Me.pbUpgrade)
        Me.pUpgradeProgress.Location = New System.Drawing.Point(303, 137)
        Me.pUpgradeProgress.Name = "pUpgradeProgress"
        Me.pUpgradeProgress.Size = New System.Drawing.Size(399, 143)
        Me.pUpgradeProgress.TabIndex = 10
        Me.pUpgradeProgress.Visible = False
        '
        'lblDownloading
        '
        Me.lblDownloading.AutoSize = True
        Me.lblDownloading.Font = New System.Drawing.Font("Segoe UI Semibold", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDownloading.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblDownloading.Location = New System.Drawing.Point(57, 31)
        Me.lblDownloading.Name = "lblDownloading"
        Me.lblDownloading.Size = New System.Drawing.Size(288, 30)
        Me.lblDownloading.TabIndex = 1
        Me.lblDownloading.Text = "Downloading new version..."
        '
        'pbUpgrade
        '
        Me.pbUpgrade.Location = New System.Drawing.Point(12, 79)
        Me.pbUpgrade.Name = "pbUpgrade"
        Me.pbUpgrade.Size = New System.Drawing.Size(374, 47)
        Me.pbUpgrade.TabIndex = 0
        '
        'BackgroundWorker1
        '
        '
        'TimerThreadCheckingForUpgrade
        '
        Me.TimerThreadCheckingForUpgrade.Enabled = True
        Me.TimerThreadCheckingForUpgrade.Interval = 1000
        '
        'lblLatestVersionRunning
        '
        Me.lblLatestVersionRunning.AutoSize = True
        Me.lblLatestVersionRunning.BackColor = System.Drawing.Color.Transparent
        Me.lblLatestVersionRunning.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLatestVersionRunning.ForeColor = System.Drawing.Color.Green
        Me.lblLatestVersionRunning.Location = New System.Drawing.Point(36, 439)
        Me.lblLatestVersionRunning.Name = "lblLatestVersionRunning"
        Me.lblLatestVersionRunning.Size = New System.Drawing.Size(193, 15)
        Me.lblLatestVersionRunning.TabIndex = 11
        Me.lblLatestVersionRunning.Text = "You are running the latest version..."
        Me.lblLatestVersionRunning.Visible = False
        '
        'lblNewVersionAvailable
        '
        Me.lblNewVersionAvailable.AutoSize = True
        Me.lblNewVersionAvailable.Font = New System.Drawing.Font("Segoe UI Semibold", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lblNewVersionAvailable.ForeColor = System.Drawing.Color.Green
        Me.lblNewVersionAvailable.Location = New System.Drawing.Point(23, 15)
        Me.lblNewVersionAvailable.Name = "lblNewVersionAvailable"
        Me.lblNewVersionAvailable.Size = New System.Drawing.Size(283, 20)
        Me.lblNewVersionAvailable.TabIndex = 0
        Me.lblNewVersionAvailable.Text = "New Version Available, Click to upgrade"
        '
        'pbUpgrade1
        '
        Me.pbUpgrade1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pbUpgrade1.Controls.Add(Me.btnUpgrade)
        Me.pbUpgrade1.Controls.Add(Me.lblNewVersionAvailable)
        Me.pbUpgrade1.Location = New System.Drawing.Point(297, 319)
        Me.pbUpgrade1.Name = "pbUpgrade1"
        Me.pbUpgrade1.Size = New System.Drawing.Size(426, 52)
        Me.pbUpgrade1.TabIndex = 13
        Me.pbUpgrade1.Visible = False
        '
        'btnUpgrade
        '
        Me.btnUpgrade.ForeColor = System.Drawing.Color.Black
        Me.btnUpgrade.Image = My.Resources.Resources.icontexto_webdev_arrow_up_032x032
        Me.btnUpgrade.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnUpgrade.Location = New System.Drawing.Point(316, 5)
        Me.btnUpgrade.Name = "btnUpgrade"
        Me.btnUpgrade.Size = New System.Drawing.Size(99, 42)
        Me.btnUpgrade.TabIndex = 1
        Me.btnUpgrade.Text = "Upgrade"
        Me.btnUpgrade.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnUpgrade.UseVisualStyleBackColor = True
        '
        'cVersionCheck
        '
        Me.cVersionCheck.Active = True
        Me.cVersionCheck.Color = System.Drawing.Color.CornflowerBlue
        Me.cVersionCheck.InnerCircleRadius = 8
        Me.cVersionCheck.Location = New System.Drawing.Point(2, 442)
        Me.cVersionCheck.Name = "cVersionCheck"
        Me.cVersionCheck.NumberSpoke = 24
        Me.cVersionCheck.OuterCircleRadius = 9
        Me.cVersionCheck.RotationSpeed = 30
        Me.cVersionCheck.Size = New System.Drawing.Size(31, 26)
        Me.cVersionCheck.SpokeThickness = 4
        Me.cVersionCheck.StylePreset = MRG.Controls.UI.LoadingCircle.StylePresets.IE7
        Me.cVersionCheck.TabIndex = 14
        '
        'lblCheckingForLatestVersion
        '
        Me.lblCheckingForLatestVersion.AutoSize = True
        Me.lblCheckingForLatestVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblCheckingForLatestVersion.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCheckingForLatestVersion.ForeColor = System.Drawing.Color.Black
        Me.lblCheckingForLatestVersion.Location = New System.Drawing.Point(36, 439)
        Me.lblCheckingForLatestVersion.Name = "lblCheckingForLatestVersion"
        Me.lblCheckingForLatestVersion.Size = New System.Drawing.Size(155, 15)
        Me.lblCheckingForLatestVersion.TabIndex = 15
        Me.lblCheckingForLatestVersion.Text = "Checking for latest version..."
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem, Me.CloseToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(104, 48)
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Image = My.Resources.Resources.icontexto_webdev_about_032x0321
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.CloseToolStripMenuItem.Text = "Close"
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.ForeColor = System.Drawing.Color.DimGray
        Me.lblVersion.Location = New System.Drawing.Point(773, 26)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(27, 14)
        Me.lblVersion.TabIndex = 16
        Me.lblVersion.Text = "v0.0"
        '
        'linkFeedback
        '
        Me.linkFeedback.ActiveLinkColor = System.Drawing.SystemColors.Highlight
        Me.linkFeedback.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.linkFeedback.AutoSize = True
        Me.linkFeedback.BackColor = System.Drawing.SystemColors.Window
        Me.linkFeedback.Location = New System.Drawing.Point(839, 78)
        Me.linkFeedback.Name = "linkFeedback"
        Me.linkFeedback.Size = New System.Drawing.Size(89, 14)
        Me.linkFeedback.TabIndex = 18
        Me.linkFeedback.TabStop = True
        Me.linkFeedback.Text = "Send Feedback"
        '
        'ContactLinks1
        '
        Me.ContactLinks1.BackColor = System.Drawing.Color.Transparent
        Me.ContactLinks1.emailLink = "mailto:support@dbtools.example"
        Me.ContactLinks1.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContactLinks1.googlePlusLink = "https://plus.google.com/u/0/100000000000000000000/posts"
        Me.ContactLinks1.GradientHighColor = System.Drawing.Color.White
        Me.ContactLinks1.GradientLowColor = System.Drawing.Color.Silver
        Me.ContactLinks1.Location = New System.Drawing.Point(728, 299)
        Me.ContactLinks1.MinimumAlpha = 180
        Me.ContactLinks1.Name = "ContactLinks1"
        Me.ContactLinks1.Size = New System.Drawing.Size(227, 53)
        Me.ContactLinks1.TabIndex = 19
        Me.ContactLinks1.twitterLink = "https://twitter.com/#!/exampleproduct"
        Me.ContactLinks1.wwwLink = "http://www.dbtools.example"
        '
        'lnkChangeLog
        '
        Me.lnkChangeLog.AutoSize = True
        Me.lnkChangeLog.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkChangeLog.Location = New System.Drawing.Point(195, 357)
        Me.lnkChangeLog.Name = "lnkChangeLog"
        Me.lnkChangeLog.Size = New System.Drawing.Size(94, 15)
        Me.lnkChangeLog.TabIndex = 20
        Me.lnkChangeLog.TabStop = True
        Me.lnkChangeLog.Text = "View ChangeLog"
        '
        'imgLatestVersionOkIcon
        '
        Me.imgLatestVersionOkIcon.Image = My.Resources.Resources.icontexto_webdev_ok_032x032
        Me.imgLatestVersionOkIcon.Location = New System.Drawing.Point(4, 431)
        Me.imgLatestVersionOkIcon.Name = "imgLatestVersionOkIcon"
        Me.imgLatestVersionOkIcon.Size = New System.Drawing.Size(33, 37)
        Me.imgLatestVersionOkIcon.TabIndex = 17
        Me.imgLatestVersionOkIcon.TabStop = False
        Me.imgLatestVersionOkIcon.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.databaseFileExplorer_new_5121
        Me.PictureBox1.Location = New System.Drawing.Point(14, 52)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(277, 324)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.GalteZa_Logo_3
        Me.PictureBox2.Location = New System.Drawing.Point(12, 53)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(952, 325)
        Me.PictureBox2.TabIndex = 6
        Me.PictureBox2.TabStop = False
        '
        'btnOK2
        '
        Me.btnOK2.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnOK2.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnOK2.ActiveOnClick = False
        Me.btnOK2.AlphaMax = CType(255, Byte)
        Me.btnOK2.AlphaMin = CType(150, Byte)
        Me.btnOK2.AlphaToolTip = "Close this window"
        Me.btnOK2.BackColor = System.Drawing.Color.Transparent
        Me.btnOK2.BorderColor = New Ascend.BorderColor(CType(System.Drawing.SystemColors.ButtonShadow, System.Drawing.Color))
        Me.btnOK2.ButtonBorder = New Ascend.Border(1)
        Me.btnOK2.ButtonFont = New System.Drawing.Font("Segoe WP SemiLight", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK2.ButtonForeColor = System.Drawing.Color.Black
        Me.btnOK2.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnOK2.Caption = "OK"
        Me.btnOK2.CornerRadius = New Ascend.CornerRadius(8)
        Me.btnOK2.debugReset = True
        Me.btnOK2.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOK2.dynamicFontSize = False
        Me.btnOK2.EnterActsLikeLeftClick = True
        Me.btnOK2.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK2.GradientHighColor = System.Drawing.Color.White
        Me.btnOK2.GradientLowColor = System.Drawing.Color.DarkGray
        Me.btnOK2.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnOK2.HighColorLumiance = 1.4!
        Me.btnOK2.HighlightBorder = False
        Me.btnOK2.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnOK2.HighlightGradientLowColor = System.Drawing.Color.DodgerBlue
        Me.btnOK2.Image = My.Resources.Resources.icontexto_webdev_ok_032x032
        Me.btnOK2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOK2.ImageHighlight = Nothing
        Me.btnOK2.ImageMakeHighlightBlue = False
        Me.btnOK2.ImageMakeHighlightBright = False
        Me.btnOK2.ImageMakeHighlightGreen = False
        Me.btnOK2.ImageMakeHighlightRed = False
        Me.btnOK2.ImageMakeHighlightYellow = False
        Me.btnOK2.IsDynamicAnimationStep = True
        Me.btnOK2.Location = New System.Drawing.Point(873, 418)
        Me.btnOK2.LowColorLuminance = 1.3!
        Me.btnOK2.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.btnOK2.Name = "btnOK2"
        Me.btnOK2.RenderMode = Ascend.Windows.Forms.RenderMode.Fast
        Me.btnOK2.ShowBorderOnHighlight = False
        Me.btnOK2.Size = New System.Drawing.Size(91, 48)
        Me.btnOK2.TabIndex = 4
        Me.btnOK2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DlWindowTitle1
        '
        Me.DlWindowTitle1.AlphaAnimation = True
        Me.DlWindowTitle1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DlWindowTitle1.AnchorInParentWindow = True
        Me.DlWindowTitle1.AntiAlias = False
        Me.DlWindowTitle1.BackColor = System.Drawing.Color.Transparent
        Me.DlWindowTitle1.ButtonsHighlightGradientHighColor = System.Drawing.Color.White
        Me.DlWindowTitle1.ButtonsHighlightGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.DlWindowTitle1.CloseButtonColorOverride = False
        Me.DlWindowTitle1.CloseButtonColorOverrideGradientHighColor = System.Drawing.Color.Silver
        Me.DlWindowTitle1.CloseButtonColorOverrideGradientLowColor = System.Drawing.Color.White
        Me.DlWindowTitle1.CloseButtonColorOverrideHighlightGradientHighColor = System.Drawing.Color.White
        Me.DlWindowTitle1.CloseButtonColorOverrideHighlightGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.DlWindowTitle1.CloseButtonVisible = True
        Me.DlWindowTitle1.ControlsAlphaLevel = 200
        Me.DlWindowTitle1.Curve = 8
        Me.DlWindowTitle1.debugReset = True
        Me.DlWindowTitle1.DynamicIconSize = True
        Me.DlWindowTitle1.DynamicTitleSize = True
        Me.DlWindowTitle1.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlWindowTitle1.GradientHighColor = System.Drawing.Color.Silver
        Me.DlWindowTitle1.GradientLowColor = System.Drawing.Color.White
        Me.DlWindowTitle1.Icon = CType(resources.GetObject("DlWindowTitle1.Icon"), System.Drawing.Icon)
        Me.DlWindowTitle1.IconMouseOver = CType(resources.GetObject("DlWindowTitle1.IconMouseOver"), System.Drawing.Icon)
        Me.DlWindowTitle1.Icons3D = True
        Me.DlWindowTitle1.Image = CType(resources.GetObject("DlWindowTitle1.Image"), System.Drawing.Image)
        Me.DlWindowTitle1.IsDockingWindow = False
        Me.DlWindowTitle1.Location = New System.Drawing.Point(0, 0)
        Me.DlWindowTitle1.Margin = New System.Windows.Forms.Padding(0)
        Me.DlWindowTitle1.MaxButtonEnabled = True
        Me.DlWindowTitle1.MaxButtonVisible = False
        Me.DlWindowTitle1.MinButtonVisible = False
        Me.DlWindowTitle1.Moveable = True
        Me.DlWindowTitle1.Name = "DlWindowTitle1"
        Me.DlWindowTitle1.OverrideAutoEvent_Close = False
        Me.DlWindowTitle1.PanelAlphaLevel = 200
        Me.DlWindowTitle1.RenderMode = Ascend.Windows.Forms.RenderMode.Fast
        Me.DlWindowTitle1.ShadeButtonVisible = False
        Me.DlWindowTitle1.ShowBorder = False
        Me.DlWindowTitle1.Size = New System.Drawing.Size(964, 51)
        Me.DlWindowTitle1.TabIndex = 7
        Me.DlWindowTitle1.Title = "Database Space Explorer"
        Me.DlWindowTitle1.TitleFont = New System.Drawing.Font("Segoe UI Light", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlWindowTitle1.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.DlWindowTitle1.TopMostPreview = False
        Me.DlWindowTitle1.WindowMenu = Me.ContextMenuStrip1
        Me.DlWindowTitle1.WindowMenuButtonVisible = False
        Me.DlWindowTitle1.WindowState = System.Windows.Forms.FormWindowState.Normal
        '
        'lblRegInfo
        '
        Me.lblRegInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRegInfo.Font = New System.Drawing.Font("Calibri", 10.25!)
        Me.lblRegInfo.ForeColor = System.Drawing.Color.Navy
        Me.lblRegInfo.Location = New System.Drawing.Point(228, 384)
        Me.lblRegInfo.Name = "lblRegInfo"
        Me.lblRegInfo.Size = New System.Drawing.Size(572, 82)
        Me.lblRegInfo.TabIndex = 27
        Me.lblRegInfo.Text = "Regisited to:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Trial" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "support@dbtools.example" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblRegInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRegInfo.Visible = False
        '
        'frmAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(967, 471)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblRegInfo)
        Me.Controls.Add(Me.pUpgradeProgress)
        Me.Controls.Add(Me.lnkChangeLog)
        Me.Controls.Add(Me.ContactLinks1)
        Me.Controls.Add(Me.imgLatestVersionOkIcon)
        Me.Controls.Add(Me.linkFeedback)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lblCheckingForLatestVersion)
        Me.Controls.Add(Me.cVersionCheck)
        Me.Controls.Add(Me.pbUpgrade1)
        Me.Controls.Add(Me.lblLatestVersionRunning)
        Me.Controls.Add(Me.btnOK2)
        Me.Controls.Add(Me.DlWindowTitle1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.lnkHomepage)
        Me.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Transparent
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(983, 487)
        Me.MinimumSize = New System.Drawing.Size(983, 487)
        Me.Name = "frmAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TransparencyKey = System.Drawing.Color.Lime
        Me.pUpgradeProgress.ResumeLayout(False)
        Me.pUpgradeProgress.PerformLayout()
        Me.pbUpgrade1.ResumeLayout(False)
        Me.pbUpgrade1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.imgLatestVersionOkIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnOK2 As GalteZa.DLAlphaButton
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents DlWindowTitle1 As DLWindowTitle
    Friend WithEvents lnkHomepage As System.Windows.Forms.LinkLabel
    Friend WithEvents pUpgradeProgress As System.Windows.Forms.Panel
    Friend WithEvents pbUpgrade As System.Windows.Forms.ProgressBar
    Friend WithEvents lblDownloading As System.Windows.Forms.Label
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents TimerThreadCheckingForUpgrade As System.Windows.Forms.Timer
    Friend WithEvents lblLatestVersionRunning As System.Windows.Forms.Label
    Friend WithEvents btnUpgrade As System.Windows.Forms.Button
    Friend WithEvents lblNewVersionAvailable As System.Windows.Forms.Label
    Friend WithEvents pbUpgrade1 As System.Windows.Forms.Panel
    Friend WithEvents cVersionCheck As MRG.Controls.UI.LoadingCircle
    Friend WithEvents lblCheckingForLatestVersion As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents imgLatestVersionOkIcon As System.Windows.Forms.PictureBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents linkFeedback As System.Windows.Forms.LinkLabel
    Friend WithEvents ContactLinks1 As ContactLinks
    Friend WithEvents lnkChangeLog As System.Windows.Forms.LinkLabel
    Friend WithEvents lblRegInfo As System.Windows.Forms.Label
End Class
