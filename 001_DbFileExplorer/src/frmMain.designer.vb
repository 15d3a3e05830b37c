Partial Class frmMain
    Inherits System.Windows.Forms.Form
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.pLoading = New System.Windows.Forms.Panel()
        Me.lblLoading = New System.Windows.Forms.Label()
        Me.pbLoadingPr = New System.Windows.Forms.ProgressBar()
        Me.pOptions = New System.Windows.Forms.Panel()
        Me.LoadingCircleSearchLazyBackground = New MRG.Controls.UI.LoadingCircle()
        Me.lblQuickSearchNumResults = New System.Windows.Forms.Label()
        Me.btnChangeDatabaseNew = New DLAlphaButton()
        Me.FlowLayoutPanelRightButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnRefreshNew = New DLAlphaButton()
        Me.btnSqlTools = New DLAlphaButton()
        Me.btnChartNew = New DLAlphaButton()
        Me.btnAboutNew = New DLAlphaButton()
        Me.btnAdvancedOptions = New DLAlphaButton()
        Me.btnQuickSearch = New DLAlphaButton()
        Me.txtQuickSearch = New System.Windows.Forms.TextBox()
        Me.lblHierarchyLevel = New System.Windows.Forms.Label()
        Me.optHierarchyDatabase = New System.Windows.Forms.RadioButton()
        Me.optHierarchyHardDrive = New System.Windows.Forms.RadioButton()
        Me.btnChangeDatabase = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.btnAbout = New System.Windows.Forms.Button()
        Me.HelpAboutContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnSSMS = New System.Windows.Forms.Button()
        Me.btnFullFileMap = New System.Windows.Forms.Button()
        Me.btnChart = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cMenuTablePreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMenuTablePreview_First100 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMenuTablePreview_Last100 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMenuPreviewOpenWithSSMS = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenWithToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMenuOpenWithSSMS = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMenuOpenWithProfiler = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMenuBackupWithSqlTableZip = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ChartsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartsContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DatabaseSizePieToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExcludeSystemDatabasesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.TableSizeDataIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cMenuCopyToClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.AdvancedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowFullFileMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.cMenuServerProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMenuDatabaseProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMenuFileProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMenuTableProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanelMessages = New System.Windows.Forms.Panel()
        Me.btnSqlWarningDismiss = New DLAlphaButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ContextMenuStripOpenWith = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cMenuOpenWithSSMS1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMenuOpenWithProfiler1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripAdvanced = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenWithToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemOpenWithSSMS = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemOpenWithProfiler = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemOpenWithSqlQueryZipper = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ServerPropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowEntireFileMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DlIntellisenseBox1 = New DLIntellisenseBox()
        Me.TreeView1 = New DLTreeViewExtender()
        Me.BackgroundWorkerLazyTableFiller = New System.ComponentModel.BackgroundWorker()
        Me.pLoading.SuspendLayout()
        Me.pOptions.SuspendLayout()
        Me.FlowLayoutPanelRightButtons.SuspendLayout()
        Me.HelpAboutContextMenuStrip.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ChartsContextMenuStrip.SuspendLayout()
        Me.PanelMessages.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripOpenWith.SuspendLayout()
        Me.ContextMenuStripAdvanced.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "drive")
        Me.ImageList1.Images.SetKeyName(1, "filegroup")
        Me.ImageList1.Images.SetKeyName(2, "file")
        Me.ImageList1.Images.SetKeyName(3, "database")
        Me.ImageList1.Images.SetKeyName(4, "table_old")
        Me.ImageList1.Images.SetKeyName(5, "Info")
        Me.ImageList1.Images.SetKeyName(6, "Ball-blue.ico")
        Me.ImageList1.Images.SetKeyName(7, "Ball-gray.ico")
        Me.ImageList1.Images.SetKeyName(8, "Ball-green.ico")
        Me.ImageList1.Images.SetKeyName(9, "Ball-red.ico")
        Me.ImageList1.Images.SetKeyName(10, "Ball-yellow.ico")
        Me.ImageList1.Images.SetKeyName(11, "Analysis")
        Me.ImageList1.Images.SetKeyName(12, "Report")
        Me.ImageList1.Images.SetKeyName(13, "wait2_1")
        Me.ImageList1.Images.SetKeyName(14, "wait2_4")
        Me.ImageList1.Images.SetKeyName(15, "wait2_3")
        Me.ImageList1.Images.SetKeyName(16, "wait2_2")
        Me.ImageList1.Images.SetKeyName(17, "wait3_4")
        Me.ImageList1.Images.SetKeyName(18, "wait3_3")
        Me.ImageList1.Images.SetKeyName(19, "wait3_2")
        Me.ImageList1.Images.SetKeyName(20, "wait3_1")
        Me.ImageList1.Images.SetKeyName(21, "index")
        Me.ImageList1.Images.SetKeyName(22, "__table_partitioned")
        Me.ImageList1.Images.SetKeyName(23, "tables")
        Me.ImageList1.Images.SetKeyName(24, "_table_partitioned")
        Me.ImageList1.Images.SetKeyName(25, "table")
        Me.ImageList1.Images.SetKeyName(26, "table_partitioned")
        Me.ImageList1.Images.SetKeyName(27, "___\table")
        Me.ImageList1.Images.SetKeyName(28, "table_compressed")
        '
        'pLoading
        '
        Me.pLoading.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pLoading.AutoSize = True
        Me.pLoading.BackColor = System.Drawing.Color.White
        Me.pLoading.Controls.Add(Me.lblLoading)
        Me.pLoading.Controls.Add(Me.pbLoadingPr)
        Me.pLoading.Location = New System.Drawing.Point(263, 220)
        Me.pLoading.MinimumSize = New System.Drawing.Size(170, 75)
        Me.pLoading.Name = "pLoading"
        Me.pLoading.Size = New System.Drawing.Size(354, 92)
        Me.pLoading.TabIndex = 2
        '
        'lblLoading
        '
        Me.lblLoading.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLoading.AutoEllipsis = True
        Me.lblLoading.AutoSize = True
        Me.lblLoading.Font = New System.Drawing.Font("Calibri Light", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoading.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblLoading.Location = New System.Drawing.Point(68, 13)
        Me.lblLoading.Name = "lblLoading"
        Me.lblLoading.Size = New System.Drawing.Size(236, 66)
        Me.lblLoading.TabIndex = 1
        Me.lblLoading.Text = "Loading..."
        Me.lblLoading.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbLoadingPr
        '
        Me.pbLoadingPr.Location = New System.Drawing.Point(14, 51)
        Me.pbLoadingPr.Name = "pbLoadingPr"
        Me.pbLoadingPr.Size = New System.Drawing.Size(221, 21)
        Me.pbLoadingPr.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.pbLoadingPr.TabIndex = 0
        '
        'pOptions
        '
        Me.pOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pOptions.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pOptions.Controls.Add(Me.LoadingCircleSearchLazyBackground)
        Me.pOptions.Controls.Add(Me.lblQuickSearchNumResults)
        Me.pOptions.Controls.Add(Me.btnChangeDatabaseNew)
        Me.pOptions.Controls.Add(Me.FlowLayoutPanelRightButtons)
        Me.pOptions.Controls.Add(Me.btnQuickSearch)
        Me.pOptions.Controls.Add(Me.txtQuickSearch)
        Me.pOptions.Controls.Add(Me.lblHierarchyLevel)
        Me.pOptions.Controls.Add(Me.optHierarchyDatabase)
        Me.pOptions.Controls.Add(Me.optHierarchyHardDrive)
        Me.pOptions.Location = New System.Drawing.Point(0, 0)
        Me.pOptions.Name = "pOptions"
        Me.pOptions.Size = New System.Drawing.Size(755, 47)
        Me.pOptions.TabIndex = 3
        '
        'LoadingCircleSearchLazyBackground
        '
        Me.LoadingCircleSearchLazyBackground.Active = False
        Me.LoadingCircleSearchLazyBackground.Color = System.Drawing.Color.DarkGray
        Me.LoadingCircleSearchLazyBackground.InnerCircleRadius = 6
        Me.LoadingCircleSearchLazyBackground.Location = New System.Drawing.Point(417, 16)
        Me.LoadingCircleSearchLazyBackground.Margin = New System.Windows.Forms.Padding(0)
        Me.LoadingCircleSearchLazyBackground.Name = "LoadingCircleSearchLazyBackground"
        Me.LoadingCircleSearchLazyBackground.NumberSpoke = 9
        Me.LoadingCircleSearchLazyBackground.OuterCircleRadius = 7
        Me.LoadingCircleSearchLazyBackground.RotationSpeed = 100
        Me.LoadingCircleSearchLazyBackground.Size = New System.Drawing.Size(26, 19)
        Me.LoadingCircleSearchLazyBackground.SpokeThickness = 4
        Me.LoadingCircleSearchLazyBackground.StylePreset = MRG.Controls.UI.LoadingCircle.StylePresets.Firefox
        Me.LoadingCircleSearchLazyBackground.TabIndex = 12
        Me.LoadingCircleSearchLazyBackground.Text = "LoadingCircle1"
        Me.LoadingCircleSearchLazyBackground.Visible = False
        '
        'lblQuickSearchNumResults
        '
        Me.lblQuickSearchNumResults.ForeColor = System.Drawing.Color.Silver
        Me.lblQuickSearchNumResults.Location = New System.Drawing.Point(414, 15)
        Me.lblQuickSearchNumResults.Name = "lblQuickSearchNumResults"
        Me.lblQuickSearchNumResults.Size = New System.Drawing.Size(30, 21)
        Me.lblQuickSearchNumResults.TabIndex = 11
        Me.lblQuickSearchNumResults.Text = "0"
        Me.lblQuickSearchNumResults.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblQuickSearchNumResults, "Search results")
        Me.lblQuickSearchNumResults.Visible = False
        '
        'btnChangeDatabaseNew
        '
        Me.btnChangeDatabaseNew.ActiveGradientHighColor = System.Drawing.SystemColors.Control
        Me.btnChangeDatabaseNew.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnChangeDatabaseNew.ActiveOnClick = True
        Me.btnChangeDatabaseNew.AlphaMax = CType(255, Byte)
        Me.btnChangeDatabaseNew.AlphaMin = CType(222, Byte)
        Me.btnChangeDatabaseNew.AlphaToolTip = "Connect to a different Server"
        Me.btnChangeDatabaseNew.AntiAlias = False
        Me.btnChangeDatabaseNew.BackColor = System.Drawing.Color.Transparent
        Me.btnChangeDatabaseNew.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ButtonShadow)
        Me.btnChangeDatabaseNew.ButtonBorder = New Ascend.Border(1)
        Me.btnChangeDatabaseNew.ButtonFont = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChangeDatabaseNew.ButtonForeColor = System.Drawing.Color.Black
        Me.btnChangeDatabaseNew.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnChangeDatabaseNew.Caption = ""
        Me.btnChangeDatabaseNew.CornerRadius = New Ascend.CornerRadius(8)
        Me.btnChangeDatabaseNew.debugReset = True
        Me.btnChangeDatabaseNew.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnChangeDatabaseNew.dynamicFontSize = False
        Me.btnChangeDatabaseNew.EnterActsLikeLeftClick = True
        Me.btnChangeDatabaseNew.FlashAlphaAnimationDelay = 1000
        Me.btnChangeDatabaseNew.FlashAlphaAnimationInterval = 1500
        Me.btnChangeDatabaseNew.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChangeDatabaseNew.GradientHighColor = System.Drawing.Color.White
        Me.btnChangeDatabaseNew.GradientLowColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnChangeDatabaseNew.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnChangeDatabaseNew.HighColorLumiance = 1.4!
        Me.btnChangeDatabaseNew.HighlightBorder = False
        Me.btnChangeDatabaseNew.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnChangeDatabaseNew.HighlightGradientLowColor = System.Drawing.Color.LightSkyBlue
        Me.btnChangeDatabaseNew.Image = CType(resources.GetObject("btnChangeDatabaseNew.Image"), System.Drawing.Image)
        Me.btnChangeDatabaseNew.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnChangeDatabaseNew.ImageHighlight = CType(resources.GetObject("btnChangeDatabaseNew.ImageHighlight"), System.Drawing.Image)
        Me.btnChangeDatabaseNew.ImageIndex = -1
        Me.btnChangeDatabaseNew.ImageKey = ""
        Me.btnChangeDatabaseNew.ImageList = Nothing
        Me.btnChangeDatabaseNew.ImageMakeHighlightBlue = True
        Me.btnChangeDatabaseNew.ImageMakeHighlightBright = False
        Me.btnChangeDatabaseNew.ImageMakeHighlightGreen = False
        Me.btnChangeDatabaseNew.ImageMakeHighlightRed = False
        Me.btnChangeDatabaseNew.ImageMakeHighlightYellow = False
        Me.btnChangeDatabaseNew.IsDynamicAnimationStep = True
        Me.btnChangeDatabaseNew.IsImageAnimationEnabled = True
        Me.btnChangeDatabaseNew.Location = New System.Drawing.Point(2, 2)
        Me.btnChangeDatabaseNew.LowColorLuminance = 1.3!
        Me.btnChangeDatabaseNew.Margin = New System.Windows.Forms.Padding(0)
        Me.btnChangeDatabaseNew.Name = "btnChangeDatabaseNew"
        Me.btnChangeDatabaseNew.RenderMode = Ascend.Windows.Forms.RenderMode.ScreenBits
        Me.btnChangeDatabaseNew.ShowBorderOnHighlight = False
        Me.btnChangeDatabaseNew.Size = New System.Drawing.Size(48, 43)
        Me.btnChangeDatabaseNew.TabIndex = 10
        Me.btnChangeDatabaseNew.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FlowLayoutPanelRightButtons
        '
        Me.FlowLayoutPanelRightButtons.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanelRightButtons.Controls.Add(Me.btnRefreshNew)
        Me.FlowLayoutPanelRightButtons.Controls.Add(Me.btnSqlTools)
        Me.FlowLayoutPanelRightButtons.Controls.Add(Me.btnChartNew)
        Me.FlowLayoutPanelRightButtons.Controls.Add(Me.btnAboutNew)
        Me.FlowLayoutPanelRightButtons.Controls.Add(Me.btnAdvancedOptions)
        Me.FlowLayoutPanelRightButtons.Location = New System.Drawing.Point(510, 3)
        Me.FlowLayoutPanelRightButtons.MaximumSize = New System.Drawing.Size(300, 45)
        Me.FlowLayoutPanelRightButtons.MinimumSize = New System.Drawing.Size(45, 45)
        Me.FlowLayoutPanelRightButtons.Name = "FlowLayoutPanelRightButtons"
        Me.FlowLayoutPanelRightButtons.Size = New System.Drawing.Size(241, 45)
        Me.FlowLayoutPanelRightButtons.TabIndex = 9
        '
        'btnRefreshNew
        '
        Me.btnRefreshNew.ActiveGradientHighColor = System.Drawing.SystemColors.Control
        Me.btnRefreshNew.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnRefreshNew.ActiveOnClick = True
        Me.btnRefreshNew.AlphaMax = CType(255, Byte)
        Me.btnRefreshNew.AlphaMin = CType(222, Byte)
        Me.btnRefreshNew.AlphaToolTip = "Reload/Refresh Data"
        Me.btnRefreshNew.AntiAlias = False
        Me.btnRefreshNew.BackColor = System.Drawing.Color.Transparent
        Me.btnRefreshNew.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ButtonShadow)
        Me.btnRefreshNew.ButtonBorder = New Ascend.Border(1, 1, 0, 1)
        Me.btnRefreshNew.ButtonFont = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefreshNew.ButtonForeColor = System.Drawing.Color.Black
        Me.btnRefreshNew.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnRefreshNew.Caption = ""
        Me.btnRefreshNew.CornerRadius = New Ascend.CornerRadius(8, 0, 8, 0)
        Me.btnRefreshNew.debugReset = True
        Me.btnRefreshNew.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnRefreshNew.dynamicFontSize = False
        Me.btnRefreshNew.EnterActsLikeLeftClick = True
        Me.btnRefreshNew.FlashAlphaAnimationDelay = 1000
        Me.btnRefreshNew.FlashAlphaAnimationInterval = 1500
        Me.btnRefreshNew.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefreshNew.GradientHighColor = System.Drawing.Color.White
        Me.btnRefreshNew.GradientLowColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnRefreshNew.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnRefreshNew.HighColorLumiance = 1.4!
        Me.btnRefreshNew.HighlightBorder = False
        Me.btnRefreshNew.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnRefreshNew.HighlightGradientLowColor = System.Drawing.Color.LightSkyBlue
        Me.btnRefreshNew.Image = CType(resources.GetObject("btnRefreshNew.Image"), System.Drawing.Image)
        Me.btnRefreshNew.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnRefreshNew.ImageHighlight = CType(resources.GetObject("btnRefreshNew.ImageHighlight"), System.Drawing.Image)
        Me.btnRefreshNew.ImageIndex = -1
        Me.btnRefreshNew.ImageKey = ""
        Me.btnRefreshNew.ImageList = Nothing
        Me.btnRefreshNew.ImageMakeHighlightBlue = False
        Me.btnRefreshNew.ImageMakeHighlightBright = False
        Me.btnRefreshNew.ImageMakeHighlightGreen = False
        Me.btnRefreshNew.ImageMakeHighlightRed = False
        Me.btnRefreshNew.ImageMakeHighlightYellow = False
        Me.btnRefreshNew.IsDynamicAnimationStep = True
        Me.btnRefreshNew.IsImageAnimationEnabled = True
        Me.btnRefreshNew.Location = New System.Drawing.Point(0, 0)
        Me.btnRefreshNew.LowColorLuminance = 1.3!
        Me.btnRefreshNew.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRefreshNew.Name = "btnRefreshNew"
        Me.btnRefreshNew.RenderMode = Ascend.Windows.Forms.RenderMode.ScreenBits
        Me.btnRefreshNew.ShowBorderOnHighlight = False
        Me.btnRefreshNew.Size = New System.Drawing.Size(48, 43)
        Me.btnRefreshNew.TabIndex = 0
        Me.btnRefreshNew.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.btnRefreshNew, "Refresh")
        '
        'btnSqlTools
        '
        Me.btnSqlTools.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnSqlTools.ActiveGradientLowColor = System.Drawing.SystemColors.Control
        Me.btnSqlTools.ActiveOnClick = True
        Me.btnSqlTools.AlphaMax = CType(255, Byte)
        Me.btnSqlTools.AlphaMin = CType(222, Byte)
        Me.btnSqlTools.AlphaToolTip = "Open With (SQL Server tools Integration)"
        Me.btnSqlTools.AntiAlias = False
        Me.btnSqlTools.BackColor = System.Drawing.Color.Transparent
        Me.btnSqlTools.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ButtonShadow)
        Me.btnSqlTools.ButtonBorder = New Ascend.Border(0, 1, 0, 1)
        Me.btnSqlTools.ButtonFont = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSqlTools.ButtonForeColor = System.Drawing.Color.Black
        Me.btnSqlTools.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnSqlTools.Caption = ""
        Me.btnSqlTools.CornerRadius = New Ascend.CornerRadius(0)
        Me.btnSqlTools.debugReset = True
        Me.btnSqlTools.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnSqlTools.dynamicFontSize = False
        Me.btnSqlTools.EnterActsLikeLeftClick = True
        Me.btnSqlTools.FlashAlphaAnimationDelay = 1000
        Me.btnSqlTools.FlashAlphaAnimationInterval = 1500
        Me.btnSqlTools.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSqlTools.GradientHighColor = System.Drawing.Color.White
        Me.btnSqlTools.GradientLowColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSqlTools.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnSqlTools.HighColorLumiance = 1.4!
        Me.btnSqlTools.HighlightBorder = False
        Me.btnSqlTools.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnSqlTools.HighlightGradientLowColor = System.Drawing.Color.LightSkyBlue
        Me.btnSqlTools.Image = CType(resources.GetObject("btnSqlTools.Image"), System.Drawing.Image)
        Me.btnSqlTools.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSqlTools.ImageHighlight = CType(resources.GetObject("btnSqlTools.ImageHighlight"), System.Drawing.Image)
        Me.btnSqlTools.ImageIndex = -1
        Me.btnSqlTools.ImageKey = ""
        Me.btnSqlTools.ImageList = Nothing
        Me.btnSqlTools.ImageMakeHighlightBlue = False
        Me.btnSqlTools.ImageMakeHighlightBright = False
        Me.btnSqlTools.ImageMakeHighlightGreen = False
        Me.btnSqlTools.ImageMakeHighlightRed = False
        Me.btnSqlTools.ImageMakeHighlightYellow = False
        Me.btnSqlTools.IsDynamicAnimationStep = True
        Me.btnSqlTools.IsImageAnimationEnabled = True
        Me.btnSqlTools.Location = New System.Drawing.Point(48, 0)
        Me.btnSqlTools.LowColorLuminance = 1.3!
        Me.btnSqlTools.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSqlTools.Name = "btnSqlTools"
        Me.btnSqlTools.RenderMode = Ascend.Windows.Forms.RenderMode.ScreenBits
        Me.btnSqlTools.ShowBorderOnHighlight = False
        Me.btnSqlTools.Size = New System.Drawing.Size(48, 43)
        Me.btnSqlTools.TabIndex = 1
        Me.btnSqlTools.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.btnSqlTools, "Open With...")
        Me.btnSqlTools.Visible = False
        '
        'btnChartNew
        '
        Me.btnChartNew.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnChartNew.ActiveGradientLowColor = System.Drawing.SystemColors.Control
        Me.btnChartNew.ActiveOnClick = True
        Me.btnChartNew.AlphaMax = CType(255, Byte)
        Me.btnChartNew.AlphaMin = CType(222, Byte)
        Me.btnChartNew.AlphaToolTip = "Reports"
        Me.btnChartNew.AntiAlias = False
        Me.btnChartNew.BackColor = System.Drawing.Color.Transparent
        Me.btnChartNew.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ButtonShadow)
        Me.btnChartNew.ButtonBorder = New Ascend.Border(0, 1, 0, 1)
        Me.btnChartNew.ButtonFont = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChartNew.ButtonForeColor = System.Drawing.Color.Black
        Me.btnChartNew.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnChartNew.Caption = ""
        Me.btnChartNew.CornerRadius = New Ascend.CornerRadius(0)
        Me.btnChartNew.debugReset = True
        Me.btnChartNew.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnChartNew.dynamicFontSize = False
        Me.btnChartNew.EnterActsLikeLeftClick = True
        Me.btnChartNew.FlashAlphaAnimationDelay = 1000
        Me.btnChartNew.FlashAlphaAnimationInterval = 1500
        Me.btnChartNew.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChartNew.GradientHighColor = System.Drawing.Color.White
        Me.btnChartNew.GradientLowColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnChartNew.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnChartNew.HighColorLumiance = 1.4!
        Me.btnChartNew.HighlightBorder = False
        Me.btnChartNew.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnChartNew.HighlightGradientLowColor = System.Drawing.Color.LightSkyBlue
        Me.btnChartNew.Image = CType(resources.GetObject("btnChartNew.Image"), System.Drawing.Image)
        Me.btnChartNew.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnChartNew.ImageHighlight = CType(resources.GetObject("btnChartNew.ImageHighlight"), System.Drawing.Image)
        Me.btnChartNew.ImageIndex = -1
        Me.btnChartNew.ImageKey = ""
        Me.btnChartNew.ImageList = Nothing
        Me.btnChartNew.ImageMakeHighlightBlue = True
        Me.btnChartNew.ImageMakeHighlightBright = False
        Me.btnChartNew.ImageMakeHighlightGreen = False
        Me.btnChartNew.ImageMakeHighlightRed = False
        Me.btnChartNew.ImageMakeHighlightYellow = False
        Me.btnChartNew.IsDynamicAnimationStep = True
        Me.btnChartNew.IsImageAnimationEnabled = True
        Me.btnChartNew.Location = New System.Drawing.Point(96, 0)
        Me.btnChartNew.LowColorLuminance = 1.3!
        Me.btnChartNew.Margin = New System.Windows.Forms.Padding(0)
        Me.btnChartNew.Name = "btnChartNew"
        Me.btnChartNew.RenderMode = Ascend.Windows.Forms.RenderMode.ScreenBits
        Me.btnChartNew.ShowBorderOnHighlight = False
        Me.btnChartNew.Size = New System.Drawing.Size(48, 43)
        Me.btnChartNew.TabIndex = 2
        Me.btnChartNew.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.btnChartNew, "Graph Reports")
        '
        'btnAboutNew
        '
        Me.btnAboutNew.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnAboutNew.ActiveGradientLowColor = System.Drawing.SystemColors.Control
        Me.btnAboutNew.ActiveOnClick = True
        Me.btnAboutNew.AlphaMax = CType(255, Byte)
        Me.btnAboutNew.AlphaMin = CType(222, Byte)
        Me.btnAboutNew.AlphaToolTip = "Help/About"
        Me.btnAboutNew.AntiAlias = False
        Me.btnAboutNew.BackColor = System.Drawing.Color.Transparent
        Me.btnAboutNew.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ButtonShadow)
        Me.btnAboutNew.ButtonBorder = New Ascend.Border(0, 1, 0, 1)
        Me.btnAboutNew.ButtonFont = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAboutNew.ButtonForeColor = System.Drawing.Color.Black
        Me.btnAboutNew.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnAboutNew.Caption = ""
        Me.btnAboutNew.CornerRadius = New Ascend.CornerRadius(0)
        Me.btnAboutNew.debugReset = True
        Me.btnAboutNew.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnAboutNew.dynamicFontSize = False
        Me.btnAboutNew.EnterActsLikeLeftClick = True
        Me.btnAboutNew.FlashAlphaAnimationDelay = 1000
        Me.btnAboutNew.FlashAlphaAnimationInterval = 1500
        Me.btnAboutNew.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAboutNew.GradientHighColor = System.Drawing.Color.White
        Me.btnAboutNew.GradientLowColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnAboutNew.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnAboutNew.HighColorLumiance = 1.4!
        Me.btnAboutNew.HighlightBorder = False
        Me.btnAboutNew.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnAboutNew.HighlightGradientLowColor = System.Drawing.Color.LightSkyBlue
        Me.btnAboutNew.Image = CType(resources.GetObject("btnAboutNew.Image"), System.Drawing.Image)
        Me.btnAboutNew.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnAboutNew.ImageHighlight = CType(resources.GetObject("btnAboutNew.ImageHighlight"), System.Drawing.Image)
        Me.btnAboutNew.ImageIndex = -1
        Me.btnAboutNew.ImageKey = ""
        Me.btnAboutNew.ImageList = Nothing
        Me.btnAboutNew.ImageMakeHighlightBlue = True
        Me.btnAboutNew.ImageMakeHighlightBright = False
        Me.btnAboutNew.ImageMakeHighlightGreen = False
        Me.btnAboutNew.ImageMakeHighlightRed = False
        Me.btnAboutNew.ImageMakeHighlightYellow = False
        Me.btnAboutNew.IsDynamicAnimationStep = True
        Me.btnAboutNew.IsImageAnimationEnabled = True
        Me.btnAboutNew.Location = New System.Drawing.Point(144, 0)
        Me.btnAboutNew.LowColorLuminance = 1.3!
        Me.btnAboutNew.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAboutNew.Name = "btnAboutNew"
        Me.btnAboutNew.RenderMode = Ascend.Windows.Forms.RenderMode.ScreenBits
        Me.btnAboutNew.ShowBorderOnHighlight = False
        Me.btnAboutNew.Size = New System.Drawing.Size(48, 43)
        Me.btnAboutNew.TabIndex = 4
        Me.btnAboutNew.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.btnAboutNew, "Help")
        '
        'btnAdvancedOptions
        '
        Me.btnAdvancedOptions.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnAdvancedOptions.ActiveGradientLowColor = System.Drawing.SystemColors.Control
        Me.btnAdvancedOptions.ActiveOnClick = True
        Me.btnAdvancedOptions.AlphaMax = CType(255, Byte)
        Me.btnAdvancedOptions.AlphaMin = CType(222, Byte)
        Me.btnAdvancedOptions.AlphaToolTip = "Advanced Options"
        Me.btnAdvancedOptions.AntiAlias = False
        Me.btnAdvancedOptions.BackColor = System.Drawing.Color.Transparent
        Me.btnAdvancedOptions.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ButtonShadow)
        Me.btnAdvancedOptions.ButtonBorder = New Ascend.Border(0, 1, 1, 1)
        Me.btnAdvancedOptions.ButtonFont = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdvancedOptions.ButtonForeColor = System.Drawing.Color.Black
        Me.btnAdvancedOptions.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnAdvancedOptions.Caption = ""
        Me.btnAdvancedOptions.CornerRadius = New Ascend.CornerRadius(0, 8, 0, 8)
        Me.btnAdvancedOptions.debugReset = True
        Me.btnAdvancedOptions.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnAdvancedOptions.dynamicFontSize = False
        Me.btnAdvancedOptions.EnterActsLikeLeftClick = True
        Me.btnAdvancedOptions.FlashAlphaAnimationDelay = 1000
        Me.btnAdvancedOptions.FlashAlphaAnimationInterval = 1500
        Me.btnAdvancedOptions.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdvancedOptions.GradientHighColor = System.Drawing.Color.White
        Me.btnAdvancedOptions.GradientLowColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnAdvancedOptions.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnAdvancedOptions.HighColorLumiance = 1.4!
        Me.btnAdvancedOptions.HighlightBorder = False
        Me.btnAdvancedOptions.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnAdvancedOptions.HighlightGradientLowColor = System.Drawing.Color.LightSkyBlue
        Me.btnAdvancedOptions.Image = CType(resources.GetObject("btnAdvancedOptions.Image"), System.Drawing.Image)
        Me.btnAdvancedOptions.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnAdvancedOptions.ImageHighlight = CType(resources.GetObject("btnAdvancedOptions.ImageHighlight"), System.Drawing.Image)
        Me.btnAdvancedOptions.ImageIndex = -1
        Me.btnAdvancedOptions.ImageKey = ""
        Me.btnAdvancedOptions.ImageList = Nothing
        Me.btnAdvancedOptions.ImageMakeHighlightBlue = True
        Me.btnAdvancedOptions.ImageMakeHighlightBright = False
        Me.btnAdvancedOptions.ImageMakeHighlightGreen = False
        Me.btnAdvancedOptions.ImageMakeHighlightRed = False
        Me.btnAdvancedOptions.ImageMakeHighlightYellow = False
        Me.btnAdvancedOptions.IsDynamicAnimationStep = True
        Me.btnAdvancedOptions.IsImageAnimationEnabled = True
        Me.btnAdvancedOptions.Location = New System.Drawing.Point(192, 0)
        Me.btnAdvancedOptions.LowColorLuminance = 1.3!
        Me.btnAdvancedOptions.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAdvancedOptions.Name = "btnAdvancedOptions"
        Me.btnAdvancedOptions.RenderMode = Ascend.Windows.Forms.RenderMode.ScreenBits
        Me.btnAdvancedOptions.ShowBorderOnHighlight = False
        Me.btnAdvancedOptions.Size = New System.Drawing.Size(45, 43)
        Me.btnAdvancedOptions.TabIndex = 3
        Me.btnAdvancedOptions.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.btnAdvancedOptions, "Context Options")
        '
        'btnQuickSearch
        '
        Me.btnQuickSearch.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnQuickSearch.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnQuickSearch.ActiveOnClick = False
        Me.btnQuickSearch.AlphaMax = CType(255, Byte)
        Me.btnQuickSearch.AlphaMin = CType(200, Byte)
        Me.btnQuickSearch.AlphaToolTip = "Search"
        Me.btnQuickSearch.BackColor = System.Drawing.Color.Transparent
        Me.btnQuickSearch.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ButtonShadow)
        Me.btnQuickSearch.ButtonBorder = New Ascend.Border(1)
        Me.btnQuickSearch.ButtonFont = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnQuickSearch.ButtonForeColor = System.Drawing.Color.Black
        Me.btnQuickSearch.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnQuickSearch.Caption = ""
        Me.btnQuickSearch.CornerRadius = New Ascend.CornerRadius(0, 8, 0, 8)
        Me.btnQuickSearch.debugReset = True
        Me.btnQuickSearch.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnQuickSearch.dynamicFontSize = False
        Me.btnQuickSearch.EnterActsLikeLeftClick = True
        Me.btnQuickSearch.FlashAlphaAnimationDelay = 1000
        Me.btnQuickSearch.FlashAlphaAnimationInterval = 1500
        Me.btnQuickSearch.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnQuickSearch.GradientHighColor = System.Drawing.Color.White
        Me.btnQuickSearch.GradientLowColor = System.Drawing.Color.LightBlue
        Me.btnQuickSearch.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnQuickSearch.HighColorLumiance = 1.4!
        Me.btnQuickSearch.HighlightBorder = False
        Me.btnQuickSearch.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnQuickSearch.HighlightGradientLowColor = System.Drawing.Color.DeepSkyBlue
        Me.btnQuickSearch.Image = My.Resources.Resources.search_16
        Me.btnQuickSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnQuickSearch.ImageHighlight = Nothing
        Me.btnQuickSearch.ImageIndex = -1
        Me.btnQuickSearch.ImageKey = ""
        Me.btnQuickSearch.ImageList = Nothing
        Me.btnQuickSearch.ImageMakeHighlightBlue = False
        Me.btnQuickSearch.ImageMakeHighlightBright = False
        Me.btnQuickSearch.ImageMakeHighlightGreen = False
        Me.btnQuickSearch.ImageMakeHighlightRed = False
        Me.btnQuickSearch.ImageMakeHighlightYellow = False
        Me.btnQuickSearch.IsDynamicAnimationStep = True
        Me.btnQuickSearch.Location = New System.Drawing.Point(446, 14)
        Me.btnQuickSearch.LowColorLuminance = 1.3!
        Me.btnQuickSearch.Margin = New System.Windows.Forms.Padding(0)
        Me.btnQuickSearch.Name = "btnQuickSearch"
        Me.btnQuickSearch.RenderMode = Ascend.Windows.Forms.RenderMode.ScreenBits
        Me.btnQuickSearch.ShowBorderOnHighlight = False
        Me.btnQuickSearch.Size = New System.Drawing.Size(31, 23)
        Me.btnQuickSearch.TabIndex = 8
        Me.btnQuickSearch.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtQuickSearch
        '
        Me.txtQuickSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtQuickSearch.ForeColor = System.Drawing.Color.SteelBlue
        Me.txtQuickSearch.Location = New System.Drawing.Point(280, 14)
        Me.txtQuickSearch.MaxLength = 100
        Me.txtQuickSearch.Name = "txtQuickSearch"
        Me.txtQuickSearch.Size = New System.Drawing.Size(166, 39)
        Me.txtQuickSearch.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.txtQuickSearch, "Instant Search")
        '
        'lblHierarchyLevel
        '
        Me.lblHierarchyLevel.AutoSize = True
        Me.lblHierarchyLevel.Location = New System.Drawing.Point(61, 9)
        Me.lblHierarchyLevel.Name = "lblHierarchyLevel"
        Me.lblHierarchyLevel.Size = New System.Drawing.Size(184, 32)
        Me.lblHierarchyLevel.TabIndex = 2
        Me.lblHierarchyLevel.Text = "Hierarchy Level:"
        '
        'optHierarchyDatabase
        '
        Me.optHierarchyDatabase.AutoSize = True
        Me.optHierarchyDatabase.Location = New System.Drawing.Point(161, 24)
        Me.optHierarchyDatabase.Name = "optHierarchyDatabase"
        Me.optHierarchyDatabase.Size = New System.Drawing.Size(213, 36)
        Me.optHierarchyDatabase.TabIndex = 1
        Me.optHierarchyDatabase.Text = "Database based"
        Me.optHierarchyDatabase.UseVisualStyleBackColor = True
        '
        'optHierarchyHardDrive
        '
        Me.optHierarchyHardDrive.AutoSize = True
        Me.optHierarchyHardDrive.Checked = True
        Me.optHierarchyHardDrive.Location = New System.Drawing.Point(161, 7)
        Me.optHierarchyHardDrive.Name = "optHierarchyHardDrive"
        Me.optHierarchyHardDrive.Size = New System.Drawing.Size(228, 36)
        Me.optHierarchyHardDrive.TabIndex = 0
        Me.optHierarchyHardDrive.TabStop = True
        Me.optHierarchyHardDrive.Text = "Hard-drive based"
        Me.optHierarchyHardDrive.UseVisualStyleBackColor = True
        '
        'btnChangeDatabase
        '
        Me.btnChangeDatabase.FlatAppearance.BorderSize = 0
        Me.btnChangeDatabase.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnChangeDatabase.Image = CType(resources.GetObject("btnChangeDatabase.Image"), System.Drawing.Image)
        Me.btnChangeDatabase.Location = New System.Drawing.Point(467, 95)
        Me.btnChangeDatabase.Name = "btnChangeDatabase"
        Me.btnChangeDatabase.Size = New System.Drawing.Size(40, 40)
        Me.btnChangeDatabase.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.btnChangeDatabase, "Go back to change SQL Server connection")
        Me.btnChangeDatabase.UseVisualStyleBackColor = True
        Me.btnChangeDatabase.Visible = False
        '
        'btnRefresh
        '
        Me.btnRefresh.FlatAppearance.BorderSize = 0
        Me.btnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefresh.Image = My.Resources.Resources.refresh32
        Me.btnRefresh.Location = New System.Drawing.Point(513, 95)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(40, 40)
        Me.btnRefresh.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.btnRefresh, "Refresh")
        Me.btnRefresh.UseVisualStyleBackColor = True
        Me.btnRefresh.Visible = False
        '
        'btnAbout
        '
        Me.btnAbout.ContextMenuStrip = Me.HelpAboutContextMenuStrip
        Me.btnAbout.FlatAppearance.BorderSize = 0
        Me.btnAbout.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAbout.Image = My.Resources.Resources.info_32
        Me.btnAbout.Location = New System.Drawing.Point(697, 95)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(40, 40)
        Me.btnAbout.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.btnAbout, "About this product...")
        Me.btnAbout.UseVisualStyleBackColor = True
        Me.btnAbout.Visible = False
        '
        'HelpAboutContextMenuStrip
        '
        Me.HelpAboutContextMenuStrip.Font = New System.Drawing.Font("Segoe UI Light", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpAboutContextMenuStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.HelpAboutContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem3, Me.ToolStripMenuItem4})
        Me.HelpAboutContextMenuStrip.Name = "HelpAboutContextMenuStrip"
        Me.HelpAboutContextMenuStrip.Size = New System.Drawing.Size(340, 120)
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Image = My.Resources.Resources.icontexto_webdev_about_032x0321
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(339, 58)
        Me.ToolStripMenuItem3.Text = "Help"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Image = My.Resources.Resources.info_32
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(339, 58)
        Me.ToolStripMenuItem4.Text = "About"
        '
        'btnSSMS
        '
        Me.btnSSMS.FlatAppearance.BorderSize = 0
        Me.btnSSMS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSSMS.Image = My.Resources.Resources.ssms_1
        Me.btnSSMS.Location = New System.Drawing.Point(559, 95)
        Me.btnSSMS.Name = "btnSSMS"
        Me.btnSSMS.Size = New System.Drawing.Size(40, 40)
        Me.btnSSMS.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.btnSSMS, "Connect to server through Management Studio")
        Me.btnSSMS.UseVisualStyleBackColor = True
        Me.btnSSMS.Visible = False
        '
        'btnFullFileMap
        '
        Me.btnFullFileMap.FlatAppearance.BorderSize = 0
        Me.btnFullFileMap.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFullFileMap.Image = My.Resources.Resources.mdf_sql_file_icon
        Me.btnFullFileMap.Location = New System.Drawing.Point(605, 95)
        Me.btnFullFileMap.Name = "btnFullFileMap"
        Me.btnFullFileMap.Size = New System.Drawing.Size(40, 40)
        Me.btnFullFileMap.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.btnFullFileMap, "Show detailed file activity data (Advanced)")
        Me.btnFullFileMap.UseVisualStyleBackColor = True
        Me.btnFullFileMap.Visible = False
        '
        'btnChart
        '
        Me.btnChart.FlatAppearance.BorderSize = 0
        Me.btnChart.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnChart.Image = My.Resources.Resources._1337844026_pie_chart
        Me.btnChart.Location = New System.Drawing.Point(651, 95)
        Me.btnChart.Name = "btnChart"
        Me.btnChart.Size = New System.Drawing.Size(40, 40)
        Me.btnChart.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.btnChart, "Charts...")
        Me.btnChart.UseVisualStyleBackColor = True
        Me.btnChart.Visible = False
        '
        'ToolTip1
        '
        Me.ToolTip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ShowAlways = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Font = New System.Drawing.Font("Segoe UI Light", 14.75!)
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cMenuTablePreview, Me.OpenWithToolStripMenuItem, Me.cMenuBackupWithSqlTableZip, Me.ToolStripMenuItem2, Me.ChartsToolStripMenuItem, Me.ToolStripMenuItem1, Me.cMenuCopyToClipboard, Me.ToolStripMenuItem6, Me.AdvancedToolStripMenuItem, Me.ToolStripMenuItem7, Me.cMenuServerProperties, Me.cMenuDatabaseProperties, Me.cMenuFileProperties, Me.cMenuTableProperties})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(623, 628)
        '
        'cMenuTablePreview
        '
        Me.cMenuTablePreview.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cMenuTablePreview_First100, Me.cMenuTablePreview_Last100, Me.cMenuPreviewOpenWithSSMS})
        Me.cMenuTablePreview.Enabled = False
        Me.cMenuTablePreview.Image = CType(resources.GetObject("cMenuTablePreview.Image"), System.Drawing.Image)
        Me.cMenuTablePreview.Name = "cMenuTablePreview"
        Me.cMenuTablePreview.Size = New System.Drawing.Size(622, 60)
        Me.cMenuTablePreview.Text = "Table preview"
        '
        'cMenuTablePreview_First100
        '
        Me.cMenuTablePreview_First100.Image = My.Resources.Resources._1335882575_gtk_sort_descending
        Me.cMenuTablePreview_First100.Name = "cMenuTablePreview_First100"
        Me.cMenuTablePreview_First100.Size = New System.Drawing.Size(846, 62)
        Me.cMenuTablePreview_First100.Text = "First 100 Rows"
        '
        'cMenuTablePreview_Last100
        '
        Me.cMenuTablePreview_Last100.Image = My.Resources.Resources.sort_1335882577_view_sort_ascending
        Me.cMenuTablePreview_Last100.Name = "cMenuTablePreview_Last100"
        Me.cMenuTablePreview_Last100.Size = New System.Drawing.Size(846, 62)
        Me.cMenuTablePreview_Last100.Text = "Last 100 Rows"
        '
        'cMenuPreviewOpenWithSSMS
        '
        Me.cMenuPreviewOpenWithSSMS.Image = My.Resources.Resources.ssms_1
        Me.cMenuPreviewOpenWithSSMS.Name = "cMenuPreviewOpenWithSSMS"
        Me.cMenuPreviewOpenWithSSMS.Size = New System.Drawing.Size(846, 62)
        Me.cMenuPreviewOpenWithSSMS.Text = "Preview with Management Studio (SSMS)"
        '
        'OpenWithToolStripMenuItem
        '
        Me.OpenWithToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cMenuOpenWithSSMS, Me.cMenuOpenWithProfiler})
        Me.OpenWithToolStripMenuItem.Image = CType(resources.GetObject("OpenWithToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenWithToolStripMenuItem.Name = "OpenWithToolStripMenuItem"
        Me.OpenWithToolStripMenuItem.Size = New System.Drawing.Size(622, 60)
        Me.OpenWithToolStripMenuItem.Text = "Open With"
        '
        'cMenuOpenWithSSMS
        '
        Me.cMenuOpenWithSSMS.Image = My.Resources.Resources.ssms_1
        Me.cMenuOpenWithSSMS.Name = "cMenuOpenWithSSMS"
        Me.cMenuOpenWithSSMS.Size = New System.Drawing.Size(503, 62)
        Me.cMenuOpenWithSSMS.Text = "Management Studio"
        '
        'cMenuOpenWithProfiler
        '
        Me.cMenuOpenWithProfiler.Image = CType(resources.GetObject("cMenuOpenWithProfiler.Image"), System.Drawing.Image)
        Me.cMenuOpenWithProfiler.Name = "cMenuOpenWithProfiler"
        Me.cMenuOpenWithProfiler.Size = New System.Drawing.Size(503, 62)
        Me.cMenuOpenWithProfiler.Text = "Profiler"
        '
        'cMenuBackupWithSqlTableZip
        '
        Me.cMenuBackupWithSqlTableZip.Image = CType(resources.GetObject("cMenuBackupWithSqlTableZip.Image"), System.Drawing.Image)
        Me.cMenuBackupWithSqlTableZip.Name = "cMenuBackupWithSqlTableZip"
        Me.cMenuBackupWithSqlTableZip.Size = New System.Drawing.Size(622, 60)
        Me.cMenuBackupWithSqlTableZip.Text = "Export with SQL Query Zipper"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(619, 6)
        '
        'ChartsToolStripMenuItem
        '
        Me.ChartsToolStripMenuItem.DropDown = Me.ChartsContextMenuStrip
        Me.ChartsToolStripMenuItem.Image = My.Resources.Resources._1337844026_pie_chart
        Me.ChartsToolStripMenuItem.Name = "ChartsToolStripMenuItem"
        Me.ChartsToolStripMenuItem.Size = New System.Drawing.Size(622, 60)
        Me.ChartsToolStripMenuItem.Text = "Charts"
        '
        'ChartsContextMenuStrip
        '
        Me.ChartsContextMenuStrip.Font = New System.Drawing.Font("Segoe UI Light", 14.25!)
        Me.ChartsContextMenuStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ChartsContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DatabaseSizePieToolStripMenuItem, Me.mnuExcludeSystemDatabasesToolStripMenuItem, Me.ToolStripMenuItem5, Me.TableSizeDataIndexToolStripMenuItem})
        Me.ChartsContextMenuStrip.Name = "ChartsContextMenuStrip"
        Me.ChartsContextMenuStrip.OwnerItem = Me.ChartsToolStripMenuItem
        Me.ChartsContextMenuStrip.Size = New System.Drawing.Size(537, 184)
        '
        'DatabaseSizePieToolStripMenuItem
        '
        Me.DatabaseSizePieToolStripMenuItem.Image = My.Resources.Resources._1337844026_pie_chart
        Me.DatabaseSizePieToolStripMenuItem.Name = "DatabaseSizePieToolStripMenuItem"
        Me.DatabaseSizePieToolStripMenuItem.Size = New System.Drawing.Size(536, 58)
        Me.DatabaseSizePieToolStripMenuItem.Text = "Databases Size"
        '
        'mnuExcludeSystemDatabasesToolStripMenuItem
        '
        Me.mnuExcludeSystemDatabasesToolStripMenuItem.Checked = True
        Me.mnuExcludeSystemDatabasesToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuExcludeSystemDatabasesToolStripMenuItem.Name = "mnuExcludeSystemDatabasesToolStripMenuItem"
        Me.mnuExcludeSystemDatabasesToolStripMenuItem.Size = New System.Drawing.Size(536, 58)
        Me.mnuExcludeSystemDatabasesToolStripMenuItem.Text = "Exclude System Databases"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(533, 6)
        '
        'TableSizeDataIndexToolStripMenuItem
        '
        Me.TableSizeDataIndexToolStripMenuItem.Image = My.Resources.Resources._1337844026_pie_chart
        Me.TableSizeDataIndexToolStripMenuItem.Name = "TableSizeDataIndexToolStripMenuItem"
        Me.TableSizeDataIndexToolStripMenuItem.Size = New System.Drawing.Size(536, 58)
        Me.TableSizeDataIndexToolStripMenuItem.Text = "Table Size (Data/Index)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(619, 6)
        '
        'cMenuCopyToClipboard
        '
        Me.cMenuCopyToClipboard.Image = CType(resources.GetObject("cMenuCopyToClipboard.Image"), System.Drawing.Image)
        Me.cMenuCopyToClipboard.Name = "cMenuCopyToClipboard"
        Me.cMenuCopyToClipboard.Size = New System.Drawing.Size(622, 60)
        Me.cMenuCopyToClipboard.Text = "&Copy"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(619, 6)
        '
        'AdvancedToolStripMenuItem
        '
        Me.AdvancedToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowFullFileMapToolStripMenuItem})
        Me.AdvancedToolStripMenuItem.Name = "AdvancedToolStripMenuItem"
        Me.AdvancedToolStripMenuItem.Size = New System.Drawing.Size(622, 60)
        Me.AdvancedToolStripMenuItem.Text = "Advanced"
        '
        'ShowFullFileMapToolStripMenuItem
        '
        Me.ShowFullFileMapToolStripMenuItem.Image = My.Resources.Resources.mdf_sql_file_icon
        Me.ShowFullFileMapToolStripMenuItem.Name = "ShowFullFileMapToolStripMenuItem"
        Me.ShowFullFileMapToolStripMenuItem.Size = New System.Drawing.Size(474, 62)
        Me.ShowFullFileMapToolStripMenuItem.Text = "Show Full File Map"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(619, 6)
        '
        'cMenuServerProperties
        '
        Me.cMenuServerProperties.Image = My.Resources.Resources.server
        Me.cMenuServerProperties.Name = "cMenuServerProperties"
        Me.cMenuServerProperties.Size = New System.Drawing.Size(622, 60)
        Me.cMenuServerProperties.Text = "Server Properties"
        '
        'cMenuDatabaseProperties
        '
        Me.cMenuDatabaseProperties.Image = My.Resources.Resources.databaseYellow
        Me.cMenuDatabaseProperties.Name = "cMenuDatabaseProperties"
        Me.cMenuDatabaseProperties.Size = New System.Drawing.Size(622, 60)
        Me.cMenuDatabaseProperties.Text = "Database Properties"
        '
        'cMenuFileProperties
        '
        Me.cMenuFileProperties.Enabled = False
        Me.cMenuFileProperties.Image = My.Resources.Resources.mdf_sql_file_icon
        Me.cMenuFileProperties.Name = "cMenuFileProperties"
        Me.cMenuFileProperties.Size = New System.Drawing.Size(622, 60)
        Me.cMenuFileProperties.Text = "File Properties"
        '
        'cMenuTableProperties
        '
        Me.cMenuTableProperties.Image = My.Resources.Resources._1330965640_database_table
        Me.cMenuTableProperties.Name = "cMenuTableProperties"
        Me.cMenuTableProperties.Size = New System.Drawing.Size(622, 60)
        Me.cMenuTableProperties.Text = "Table Properties"
        '
        'PanelMessages
        '
        Me.PanelMessages.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelMessages.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PanelMessages.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelMessages.Controls.Add(Me.btnSqlWarningDismiss)
        Me.PanelMessages.Controls.Add(Me.PictureBox1)
        Me.PanelMessages.Controls.Add(Me.Label3)
        Me.PanelMessages.Controls.Add(Me.Label2)
        Me.PanelMessages.Controls.Add(Me.Label1)
        Me.PanelMessages.Font = New System.Drawing.Font("Segoe UI Light", 11.0!)
        Me.PanelMessages.ForeColor = System.Drawing.Color.Black
        Me.PanelMessages.Location = New System.Drawing.Point(91, 486)
        Me.PanelMessages.Name = "PanelMessages"
        Me.PanelMessages.Size = New System.Drawing.Size(570, 86)
        Me.PanelMessages.TabIndex = 8
        Me.PanelMessages.Visible = False
        '
        'btnSqlWarningDismiss
        '
        Me.btnSqlWarningDismiss.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnSqlWarningDismiss.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnSqlWarningDismiss.ActiveOnClick = False
        Me.btnSqlWarningDismiss.AlphaMax = CType(255, Byte)
        Me.btnSqlWarningDismiss.AlphaMin = CType(222, Byte)
        Me.btnSqlWarningDismiss.AlphaToolTip = Nothing
        Me.btnSqlWarningDismiss.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSqlWarningDismiss.BackColor = System.Drawing.Color.Transparent
        Me.btnSqlWarningDismiss.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ButtonShadow)
        Me.btnSqlWarningDismiss.ButtonBorder = New Ascend.Border(1)
        Me.btnSqlWarningDismiss.ButtonFont = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSqlWarningDismiss.ButtonForeColor = System.Drawing.Color.Black
        Me.btnSqlWarningDismiss.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnSqlWarningDismiss.Caption = "Dismiss"
        Me.btnSqlWarningDismiss.CornerRadius = New Ascend.CornerRadius(8)
        Me.btnSqlWarningDismiss.debugReset = True
        Me.btnSqlWarningDismiss.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnSqlWarningDismiss.dynamicFontSize = False
        Me.btnSqlWarningDismiss.EnterActsLikeLeftClick = True
        Me.btnSqlWarningDismiss.FlashAlphaAnimationDelay = 1000
        Me.btnSqlWarningDismiss.FlashAlphaAnimationInterval = 1500
        Me.btnSqlWarningDismiss.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSqlWarningDismiss.GradientHighColor = System.Drawing.Color.White
        Me.btnSqlWarningDismiss.GradientLowColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSqlWarningDismiss.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnSqlWarningDismiss.HighColorLumiance = 1.4!
        Me.btnSqlWarningDismiss.HighlightBorder = False
        Me.btnSqlWarningDismiss.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnSqlWarningDismiss.HighlightGradientLowColor = System.Drawing.Color.DodgerBlue
        Me.btnSqlWarningDismiss.Image = Nothing
        Me.btnSqlWarningDismiss.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSqlWarningDismiss.ImageHighlight = Nothing
        Me.btnSqlWarningDismiss.ImageIndex = -1
        Me.btnSqlWarningDismiss.ImageKey = ""
        Me.btnSqlWarningDismiss.ImageList = Nothing
        Me.btnSqlWarningDismiss.ImageMakeHighlightBlue = True
        Me.btnSqlWarningDismiss.ImageMakeHighlightBright = False
        Me.btnSqlWarningDismiss.ImageMakeHighlightGreen = False
        Me.btnSqlWarningDismiss.ImageMakeHighlightRed = False
        Me.btnSqlWarningDismiss.ImageMakeHighlightYellow = False
        Me.btnSqlWarningDismiss.IsDynamicAnimationStep = True
        Me.btnSqlWarningDismiss.Location = New System.Drawing.Point(439, 4)
        Me.btnSqlWarningDismiss.LowColorLuminance = 1.3!
        Me.btnSqlWarningDismiss.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSqlWarningDismiss.Name = "btnSqlWarningDismiss"
        Me.btnSqlWarningDismiss.RenderMode = Ascend.Windows.Forms.RenderMode.ScreenBits
        Me.btnSqlWarningDismiss.ShowBorderOnHighlight = False
        Me.btnSqlWarningDismiss.Size = New System.Drawing.Size(123, 22)
        Me.btnSqlWarningDismiss.TabIndex = 4
        Me.btnSqlWarningDismiss.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(9, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Calibri Light", 11.0!)
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(25, 47)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(998, 37)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "It is recommended to use an unrestricted login to make sure all data is available" &
    "."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Calibri Light", 11.0!)
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(25, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(948, 37)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Your current SQL Login does not have enough permissions to display all data"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(27, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(361, 41)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "SQL Permissions Warning:"
        '
        'ContextMenuStripOpenWith
        '
        Me.ContextMenuStripOpenWith.Font = New System.Drawing.Font("Segoe UI Light", 14.75!)
        Me.ContextMenuStripOpenWith.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ContextMenuStripOpenWith.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cMenuOpenWithSSMS1, Me.cMenuOpenWithProfiler1})
        Me.ContextMenuStripOpenWith.Name = "ContextMenuStrip1"
        Me.ContextMenuStripOpenWith.Size = New System.Drawing.Size(461, 124)
        '
        'cMenuOpenWithSSMS1
        '
        Me.cMenuOpenWithSSMS1.Image = My.Resources.Resources.ssms_1
        Me.cMenuOpenWithSSMS1.Name = "cMenuOpenWithSSMS1"
        Me.cMenuOpenWithSSMS1.Size = New System.Drawing.Size(460, 60)
        Me.cMenuOpenWithSSMS1.Text = "Management Studio"
        '
        'cMenuOpenWithProfiler1
        '
        Me.cMenuOpenWithProfiler1.Image = CType(resources.GetObject("cMenuOpenWithProfiler1.Image"), System.Drawing.Image)
        Me.cMenuOpenWithProfiler1.Name = "cMenuOpenWithProfiler1"
        Me.cMenuOpenWithProfiler1.Size = New System.Drawing.Size(460, 60)
        Me.cMenuOpenWithProfiler1.Text = "Profiler"
        '
        'ContextMenuStripAdvanced
        '
        Me.ContextMenuStripAdvanced.Font = New System.Drawing.Font("Segoe UI Light", 14.75!)
        Me.ContextMenuStripAdvanced.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ContextMenuStripAdvanced.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenWithToolStripMenuItem1, Me.ToolStripMenuItem9, Me.ServerPropertiesToolStripMenuItem, Me.ShowEntireFileMapToolStripMenuItem})
        Me.ContextMenuStripAdvanced.Name = "ContextMenuStrip1"
        Me.ContextMenuStripAdvanced.Size = New System.Drawing.Size(469, 190)
        '
        'OpenWithToolStripMenuItem1
        '
        Me.OpenWithToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemOpenWithSSMS, Me.ToolStripMenuItemOpenWithProfiler, Me.ToolStripMenuItemOpenWithSqlQueryZipper})
        Me.OpenWithToolStripMenuItem1.Name = "OpenWithToolStripMenuItem1"
        Me.OpenWithToolStripMenuItem1.Size = New System.Drawing.Size(468, 60)
        Me.OpenWithToolStripMenuItem1.Text = "Open With"
        '
        'ToolStripMenuItemOpenWithSSMS
        '
        Me.ToolStripMenuItemOpenWithSSMS.Image = My.Resources.Resources.ssms_1
        Me.ToolStripMenuItemOpenWithSSMS.Name = "ToolStripMenuItemOpenWithSSMS"
        Me.ToolStripMenuItemOpenWithSSMS.Size = New System.Drawing.Size(665, 62)
        Me.ToolStripMenuItemOpenWithSSMS.Text = "Management Studio"
        '
        'ToolStripMenuItemOpenWithProfiler
        '
        Me.ToolStripMenuItemOpenWithProfiler.Image = CType(resources.GetObject("ToolStripMenuItemOpenWithProfiler.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemOpenWithProfiler.Name = "ToolStripMenuItemOpenWithProfiler"
        Me.ToolStripMenuItemOpenWithProfiler.Size = New System.Drawing.Size(665, 62)
        Me.ToolStripMenuItemOpenWithProfiler.Text = "Profiler"
        '
        'ToolStripMenuItemOpenWithSqlQueryZipper
        '
        Me.ToolStripMenuItemOpenWithSqlQueryZipper.Image = CType(resources.GetObject("ToolStripMenuItemOpenWithSqlQueryZipper.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemOpenWithSqlQueryZipper.Name = "ToolStripMenuItemOpenWithSqlQueryZipper"
        Me.ToolStripMenuItemOpenWithSqlQueryZipper.Size = New System.Drawing.Size(665, 62)
        Me.ToolStripMenuItemOpenWithSqlQueryZipper.Text = "Export with SQL Query Zipper"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(465, 6)
        '
        'ServerPropertiesToolStripMenuItem
        '
        Me.ServerPropertiesToolStripMenuItem.Image = My.Resources.Resources.server
        Me.ServerPropertiesToolStripMenuItem.Name = "ServerPropertiesToolStripMenuItem"
        Me.ServerPropertiesToolStripMenuItem.Size = New System.Drawing.Size(468, 60)
        Me.ServerPropertiesToolStripMenuItem.Text = "Server Properties"
        '
        'ShowEntireFileMapToolStripMenuItem
        '
        Me.ShowEntireFileMapToolStripMenuItem.Image = My.Resources.Resources._1331133916_folders_explorer
        Me.ShowEntireFileMapToolStripMenuItem.Name = "ShowEntireFileMapToolStripMenuItem"
        Me.ShowEntireFileMapToolStripMenuItem.Size = New System.Drawing.Size(468, 60)
        Me.ShowEntireFileMapToolStripMenuItem.Text = "Show Entire File Map"
        '
        'DlIntellisenseBox1
        '
        Me.DlIntellisenseBox1.AutoSize = True
        Me.DlIntellisenseBox1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlIntellisenseBox1.IntellisenseBackColor = System.Drawing.SystemColors.Window
        Me.DlIntellisenseBox1.intellisenseValues = Nothing
        Me.DlIntellisenseBox1.lastSelectedValue = Nothing
        Me.DlIntellisenseBox1.Location = New System.Drawing.Point(281, 38)
        Me.DlIntellisenseBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.DlIntellisenseBox1.Name = "DlIntellisenseBox1"
        Me.DlIntellisenseBox1.showNoMoreThan = 100
        Me.DlIntellisenseBox1.Size = New System.Drawing.Size(197, 97)
        Me.DlIntellisenseBox1.TabIndex = 7
        Me.DlIntellisenseBox1.TextBoxHost = Me.txtQuickSearch
        Me.DlIntellisenseBox1.Visible = False
        '
        'TreeView1
        '
        Me.TreeView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeView1.CheckAllChildren = False
        Me.TreeView1.CheckAllChildrenAutoExpand = False
        Me.TreeView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.TreeView1.ExMultipleSelection = False
        Me.TreeView1.HighlightColor = System.Drawing.Color.Yellow
        Me.TreeView1.HighlightedNodes = CType(resources.GetObject("TreeView1.HighlightedNodes"), System.Collections.Generic.List(Of System.Windows.Forms.TreeNode))
        Me.TreeView1.HighlightUseTag = False
        Me.TreeView1.HighlightWrappedText = False
        Me.TreeView1.HighlightWrappedTextColor = System.Drawing.Color.SteelBlue
        Me.TreeView1.HighlightWrappedTextLeftString = "("
        Me.TreeView1.HighlightWrappedTextRightString = ")"
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.IsAnimating = False
        Me.TreeView1.Location = New System.Drawing.Point(3, 49)
        Me.TreeView1.LoggerObject = Nothing
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.ShowNodeToolTips = True
        Me.TreeView1.Size = New System.Drawing.Size(752, 532)
        Me.TreeView1.TabIndex = 0
        Me.TreeView1.WR = Nothing
        '
        'BackgroundWorkerLazyTableFiller
        '
        '
        'frmMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(759, 584)
        Me.Controls.Add(Me.btnChangeDatabase)
        Me.Controls.Add(Me.btnAbout)
        Me.Controls.Add(Me.btnChart)
        Me.Controls.Add(Me.btnSSMS)
        Me.Controls.Add(Me.btnFullFileMap)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.PanelMessages)
        Me.Controls.Add(Me.DlIntellisenseBox1)
        Me.Controls.Add(Me.pOptions)
        Me.Controls.Add(Me.pLoading)
        Me.Controls.Add(Me.TreeView1)
        Me.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(300, 50)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Database Space Explorer"
        Me.pLoading.ResumeLayout(False)
        Me.pLoading.PerformLayout()
        Me.pOptions.ResumeLayout(False)
        Me.pOptions.PerformLayout()
        Me.FlowLayoutPanelRightButtons.ResumeLayout(False)
        Me.HelpAboutContextMenuStrip.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ChartsContextMenuStrip.ResumeLayout(False)
        Me.PanelMessages.ResumeLayout(False)
        Me.PanelMessages.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripOpenWith.ResumeLayout(False)
        Me.ContextMenuStripAdvanced.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
