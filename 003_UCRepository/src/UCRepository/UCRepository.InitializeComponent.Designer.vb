Option Compare Text

Namespace UCRepository
Partial Class UCRepository
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UCRepository))
        Me.Thread_DTLoader = New System.ComponentModel.BackgroundWorker()
        Me.mnu_Repository_Main = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuMain_Reload = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMain_Configuration = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMain_Version_Disabled = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackgroundWorker1_OnlineStatus = New System.ComponentModel.BackgroundWorker()
        Me.cMenu_Tree = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cMenu_Server = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMenu_Group = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.AddNewServerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ServerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAssignServerToGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmptyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUnassignServerFromGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteServerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.PropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.gMainPanel = New Ascend.Windows.Forms.GradientPanel()
        Me.TreeView1 = New DLTreeViewExtender()
        Me.btnMore = New DLAlphaButton()
        Me.cMenu_More = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuRepositoryConfiguration = New System.Windows.Forms.ToolStripMenuItem()
        Me.DlAlphaButton2 = New DLAlphaButton()
        Me.btnDelete = New DLAlphaButton()
        Me.btnEditServer = New DLAlphaButton()
        Me.gLoading = New MRG.Controls.UI.LoadingCircle()
        Me.DlWindowResizer1 = New DLWindowResizer()
        Me.pSearchPanel = New System.Windows.Forms.Panel()
        Me.btnSearchNavigatePrev = New DLAlphaButton()
        Me.txtSuperSearch = New System.Windows.Forms.TextBox()
        Me.btnSearchNavigateNext = New DLAlphaButton()
        Me.lblNumSearchResults = New System.Windows.Forms.Label()
        Me.lblSearch = New System.Windows.Forms.Label()
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnAddGroup = New DLAlphaButton()
        Me.btnAddServer = New DLAlphaButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtMouseXY = New System.Windows.Forms.TextBox()
        Me.pLowerStats = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblStatsNumOfServers = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.pProgressbarPanel = New System.Windows.Forms.Panel()
        Me.LoadingCircle1 = New MRG.Controls.UI.LoadingCircle()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pbProgress = New System.Windows.Forms.ProgressBar()
        Me.LoadingCircle2 = New MRG.Controls.UI.LoadingCircle()
        Me.btnZoomOut = New DLAlphaButton()
        Me.DlIntellisenseBox1 = New DLIntellisenseBox()
        Me.btnZoomIn = New DLAlphaButton()
        Me.DlWindowTitle1 = New DLWindowTitle()
        Me.DlAlphaButton1 = New DLAlphaButton()
        Me.BackgroundWorker2_VersionStatus = New System.ComponentModel.BackgroundWorker()
        Me.ServerInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConnectWithToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMenu_Connect_RDP = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMenu_Connect_SSMS = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProfilerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_Repository_Main.SuspendLayout()
        Me.cMenu_Tree.SuspendLayout()
        Me.gMainPanel.SuspendLayout()
        Me.cMenu_More.SuspendLayout()
        Me.pSearchPanel.SuspendLayout()
        Me.pLowerStats.SuspendLayout()
        Me.pProgressbarPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Thread_DTLoader
        '
        '
        'mnu_Repository_Main
        '
        Me.mnu_Repository_Main.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnu_Repository_Main.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMain_Reload, Me.ToolStripMenuItem1, Me.mnuMain_Configuration, Me.ToolStripMenuItem2, Me.mnuMain_Version_Disabled})
        Me.mnu_Repository_Main.Name = "mnu_Repository_Main"
        Me.mnu_Repository_Main.Size = New System.Drawing.Size(206, 82)
        '
        'mnuMain_Reload
        '
        Me.mnuMain_Reload.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuMain_Reload.Image = My.Resources.Resources.refresh16
        Me.mnuMain_Reload.Name = "mnuMain_Reload"
        Me.mnuMain_Reload.Size = New System.Drawing.Size(205, 22)
        Me.mnuMain_Reload.Text = "&Reload Repository"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(202, 6)
        '
        'mnuMain_Configuration
        '
        Me.mnuMain_Configuration.Image = My.Resources.Resources.configure16
        Me.mnuMain_Configuration.Name = "mnuMain_Configuration"
        Me.mnuMain_Configuration.Size = New System.Drawing.Size(205, 22)
        Me.mnuMain_Configuration.Text = "Configuration"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(202, 6)
        '
        'mnuMain_Version_Disabled
        '
        Me.mnuMain_Version_Disabled.Enabled = False
        Me.mnuMain_Version_Disabled.Name = "mnuMain_Version_Disabled"
        Me.mnuMain_Version_Disabled.Size = New System.Drawing.Size(205, 22)
        Me.mnuMain_Version_Disabled.Text = "Shared Repository v1.0.0"
        '
        'BackgroundWorker1_OnlineStatus
        '
        '
        'cMenu_Tree
        '
        Me.cMenu_Tree.BackColor = System.Drawing.SystemColors.Control
        Me.cMenu_Tree.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cMenu_Tree.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cMenu_Server, Me.cMenu_Group, Me.ConnectWithToolStripMenuItem, Me.ToolStripMenuItem4, Me.AddNewServerToolStripMenuItem, Me.mnuAssignServerToGroup, Me.mnuUnassignServerFromGroup, Me.DeleteServerToolStripMenuItem, Me.ToolStripMenuItem3, Me.ServerInfoToolStripMenuItem, Me.PropertiesToolStripMenuItem})
        Me.cMenu_Tree.Name = "cMenu_Tree"
        Me.cMenu_Tree.Size = New System.Drawing.Size(182, 214)
        '
        'cMenu_Server
        '
        Me.cMenu_Server.Name = "cMenu_Server"
        Me.cMenu_Server.Size = New System.Drawing.Size(181, 22)
        Me.cMenu_Server.Text = "Connect"
        '
        'cMenu_Group
        '
        Me.cMenu_Group.Name = "cMenu_Group"
        Me.cMenu_Group.Size = New System.Drawing.Size(181, 22)
        Me.cMenu_Group.Text = "Open Group"
        '
        'ConnectWithToolStripMenuItem
        '
        Me.ConnectWithToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cMenu_Connect_RDP, Me.cMenu_Connect_SSMS, Me.ProfilerToolStripMenuItem})
        Me.ConnectWithToolStripMenuItem.Name = "ConnectWithToolStripMenuItem"
        Me.ConnectWithToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.ConnectWithToolStripMenuItem.Text = "Connect with"
        '
        'cMenu_Connect_RDP
        '
        Me.cMenu_Connect_RDP.Name = "cMenu_Connect_RDP"
        Me.cMenu_Connect_RDP.Size = New System.Drawing.Size(152, 22)
        Me.cMenu_Connect_RDP.Text = "RDP"
        '
        'cMenu_Connect_SSMS
        '
        Me.cMenu_Connect_SSMS.Name = "cMenu_Connect_SSMS"
        Me.cMenu_Connect_SSMS.Size = New System.Drawing.Size(152, 22)
        Me.cMenu_Connect_SSMS.Text = "SSMS"
        '
        'ProfilerToolStripMenuItem
        '
        Me.ProfilerToolStripMenuItem.Name = "ProfilerToolStripMenuItem"
        Me.ProfilerToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ProfilerToolStripMenuItem.Text = "Profiler"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(178, 6)
        '
        'AddNewServerToolStripMenuItem
        '
        Me.AddNewServerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ServerToolStripMenuItem, Me.GroupToolStripMenuItem})
        Me.AddNewServerToolStripMenuItem.Name = "AddNewServerToolStripMenuItem"
        Me.AddNewServerToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.AddNewServerToolStripMenuItem.Text = "Add New"
        '
        'ServerToolStripMenuItem
        '
        Me.ServerToolStripMenuItem.Name = "ServerToolStripMenuItem"
        Me.ServerToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.ServerToolStripMenuItem.Text = "Server"
        '
        'GroupToolStripMenuItem
        '
        Me.GroupToolStripMenuItem.Name = "GroupToolStripMenuItem"
        Me.GroupToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.GroupToolStripMenuItem.Text = "Group"
        '
        'mnuAssignServerToGroup
        '
        Me.mnuAssignServerToGroup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EmptyToolStripMenuItem})
        Me.mnuAssignServerToGroup.Name = "mnuAssignServerToGroup"
        Me.mnuAssignServerToGroup.Size = New System.Drawing.Size(181, 22)
        Me.mnuAssignServerToGroup.Text = "Assign to Group"
        '
        'EmptyToolStripMenuItem
        '
        Me.EmptyToolStripMenuItem.Name = "EmptyToolStripMenuItem"
        Me.EmptyToolStripMenuItem.Size = New System.Drawing.Size(118, 22)
        Me.EmptyToolStripMenuItem.Text = "<Empty>"
        '
        'mnuUnassignServerFromGroup
        '
        Me.mnuUnassignServerFromGroup.Name = "mnuUnassignServerFromGroup"
        Me.mnuUnassignServerFromGroup.Size = New System.Drawing.Size(181, 22)
        Me.mnuUnassignServerFromGroup.Text = "Remove from Group"
        '
        'DeleteServerToolStripMenuItem
        '
        Me.DeleteServerToolStripMenuItem.Name = "DeleteServerToolStripMenuItem"
        Me.DeleteServerToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.DeleteServerToolStripMenuItem.Text = "Delete"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(178, 6)
        '
        'PropertiesToolStripMenuItem
        '
        Me.PropertiesToolStripMenuItem.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PropertiesToolStripMenuItem.Name = "PropertiesToolStripMenuItem"
        Me.PropertiesToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.PropertiesToolStripMenuItem.Text = "Properties"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.Tag = "** DO NOT CHANGE ImageSize above **"
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Server_Error_20")
        Me.ImageList1.Images.SetKeyName(1, "Server_Testing")
        Me.ImageList1.Images.SetKeyName(2, "Server_20")
        Me.ImageList1.Images.SetKeyName(3, "Server_Connected_20")
        Me.ImageList1.Images.SetKeyName(4, "Server_Opened_20")
        Me.ImageList1.Images.SetKeyName(5, "__Folder_Group_Big")
        Me.ImageList1.Images.SetKeyName(6, "Group_20")
        Me.ImageList1.Images.SetKeyName(7, "Group_Yellow_20")
        Me.ImageList1.Images.SetKeyName(8, "Group_Green_20")
        Me.ImageList1.Images.SetKeyName(9, "Group_Auto_20")
        Me.ImageList1.Images.SetKeyName(10, "Group_Red_20")
        Me.ImageList1.Images.SetKeyName(11, "Group_Green")
        Me.ImageList1.Images.SetKeyName(12, "Group")
        Me.ImageList1.Images.SetKeyName(13, "Group_Auto")
        Me.ImageList1.Images.SetKeyName(14, "Server_Opened")
        Me.ImageList1.Images.SetKeyName(15, "Server_Error")
        Me.ImageList1.Images.SetKeyName(16, "Server_Connected")
        Me.ImageList1.Images.SetKeyName(17, "Server")
        Me.ImageList1.Images.SetKeyName(18, "Group_Red")
        Me.ImageList1.Images.SetKeyName(19, "Group_Yellow")
        Me.ImageList1.Images.SetKeyName(20, "Server_Online")
        '
        'gMainPanel
        '
        Me.gMainPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.gMainPanel.AntiAlias = True
        Me.gMainPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.gMainPanel.ContextMenuStrip = Me.cMenu_Tree
        Me.gMainPanel.Controls.Add(Me.TreeView1)
        Me.gMainPanel.Controls.Add(Me.btnMore)
        Me.gMainPanel.Controls.Add(Me.DlAlphaButton2)
        Me.gMainPanel.Controls.Add(Me.btnDelete)
        Me.gMainPanel.Controls.Add(Me.btnEditServer)
        Me.gMainPanel.Controls.Add(Me.gLoading)
        Me.gMainPanel.Controls.Add(Me.DlWindowResizer1)
        Me.gMainPanel.Controls.Add(Me.pSearchPanel)
        Me.gMainPanel.GradientLowColor = System.Drawing.Color.LightBlue
        Me.gMainPanel.Location = New System.Drawing.Point(4, 19)
        Me.gMainPanel.Name = "gMainPanel"
        Me.gMainPanel.Size = New System.Drawing.Size(420, 601)
        Me.gMainPanel.TabIndex = 15
        '
        'TreeView1
        '
        Me.TreeView1.AllowDrop = True
        Me.TreeView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TreeView1.BackColor = System.Drawing.SystemColors.Window
        Me.TreeView1.ContextMenuStrip = Me.cMenu_Tree
        Me.TreeView1.ExMultipleSelection = True
        Me.TreeView1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeView1.FullRowSelect = True
        Me.TreeView1.HighlightColor = System.Drawing.Color.Yellow
        Me.TreeView1.HighlightedNodes = Nothing
        Me.TreeView1.HighlightUseTag = True
        Me.TreeView1.HighlightWrappedText = False
        Me.TreeView1.HighlightWrappedTextColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TreeView1.HighlightWrappedTextLeftString = "("
        Me.TreeView1.HighlightWrappedTextRightString = ")"
        Me.TreeView1.ImageIndex = 6
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Indent = 15
        Me.TreeView1.ItemHeight = 40
        Me.TreeView1.LineColor = System.Drawing.Color.RoyalBlue
        Me.TreeView1.Location = New System.Drawing.Point(11, 86)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageKey = "Server_Opened"
        Me.TreeView1.ShowNodeToolTips = True
        Me.TreeView1.Size = New System.Drawing.Size(403, 483)
        Me.TreeView1.TabIndex = 4
        Me.TreeView1.Visible = False
        '
        'btnMore
        '
        Me.btnMore.AlphaMax = 255
        Me.btnMore.AlphaMin = 100
        Me.btnMore.AlphaToolTip = "Configure repository"
        Me.btnMore.BackColor = System.Drawing.Color.Transparent
        Me.btnMore.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ActiveCaption)
        Me.btnMore.ButtonBorder = New Ascend.Border(1)
        Me.btnMore.ButtonFont = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMore.ButtonForeColor = System.Drawing.Color.Black
        Me.btnMore.Caption = ""
        Me.btnMore.ContextMenuStrip = Me.cMenu_More
        Me.btnMore.CornerRadius = New Ascend.CornerRadius(8)
        Me.btnMore.debugReset = True
        Me.btnMore.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnMore.dynamicFontSize = False
        Me.btnMore.EnterActsLikeLeftClick = True
        Me.btnMore.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMore.GradientHighColor = System.Drawing.SystemColors.Control
        Me.btnMore.GradientLowColor = System.Drawing.Color.Silver
        Me.btnMore.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnMore.HighlightBorder = False
        Me.btnMore.Image = CType(resources.GetObject("btnMore.Image"), System.Drawing.Image)
        Me.btnMore.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMore.Location = New System.Drawing.Point(372, 20)
        Me.btnMore.Name = "btnMore"
        Me.btnMore.ShowBorderOnHighlight = False
        Me.btnMore.Size = New System.Drawing.Size(39, 33)
        Me.btnMore.TabIndex = 10
        Me.btnMore.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cMenu_More
        '
        Me.cMenu_More.BackColor = System.Drawing.Color.White
        Me.cMenu_More.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cMenu_More.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRepositoryConfiguration})
        Me.cMenu_More.Name = "cMenu_Tree"
        Me.cMenu_More.Size = New System.Drawing.Size(146, 26)
        '
        'mnuRepositoryConfiguration
        '
        Me.mnuRepositoryConfiguration.Name = "mnuRepositoryConfiguration"
        Me.mnuRepositoryConfiguration.Size = New System.Drawing.Size(145, 22)
        Me.mnuRepositoryConfiguration.Text = "Configuration"
        '
        'DlAlphaButton2
        '
        Me.DlAlphaButton2.AlphaMax = 255
        Me.DlAlphaButton2.AlphaMin = 100
        Me.DlAlphaButton2.AlphaToolTip = "Refresh"
        Me.DlAlphaButton2.BackColor = System.Drawing.Color.Transparent
        Me.DlAlphaButton2.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ActiveCaption)
        Me.DlAlphaButton2.ButtonBorder = New Ascend.Border(1)
        Me.DlAlphaButton2.ButtonFont = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlAlphaButton2.ButtonForeColor = System.Drawing.Color.Black
        Me.DlAlphaButton2.Caption = ""
        Me.DlAlphaButton2.CornerRadius = New Ascend.CornerRadius(8)
        Me.DlAlphaButton2.debugReset = True
        Me.DlAlphaButton2.DialogResult = System.Windows.Forms.DialogResult.None
        Me.DlAlphaButton2.dynamicFontSize = False
        Me.DlAlphaButton2.EnterActsLikeLeftClick = True
        Me.DlAlphaButton2.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlAlphaButton2.GradientHighColor = System.Drawing.SystemColors.Control
        Me.DlAlphaButton2.GradientLowColor = System.Drawing.Color.SteelBlue
        Me.DlAlphaButton2.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.DlAlphaButton2.HighlightBorder = False
        Me.DlAlphaButton2.Image = CType(resources.GetObject("DlAlphaButton2.Image"), System.Drawing.Image)
        Me.DlAlphaButton2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.DlAlphaButton2.Location = New System.Drawing.Point(327, 20)
        Me.DlAlphaButton2.Name = "DlAlphaButton2"
        Me.DlAlphaButton2.ShowBorderOnHighlight = False
        Me.DlAlphaButton2.Size = New System.Drawing.Size(39, 33)
        Me.DlAlphaButton2.TabIndex = 9
        Me.DlAlphaButton2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnDelete
        '
        Me.btnDelete.AlphaMax = 255
        Me.btnDelete.AlphaMin = 100
        Me.btnDelete.AlphaToolTip = "Delete Selected Item"
        Me.btnDelete.BackColor = System.Drawing.Color.Transparent
        Me.btnDelete.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ActiveCaption)
        Me.btnDelete.ButtonBorder = New Ascend.Border(1)
        Me.btnDelete.ButtonFont = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelete.ButtonForeColor = System.Drawing.Color.Black
        Me.btnDelete.Caption = ""
        Me.btnDelete.CornerRadius = New Ascend.CornerRadius(8)
        Me.btnDelete.debugReset = True
        Me.btnDelete.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnDelete.dynamicFontSize = False
        Me.btnDelete.EnterActsLikeLeftClick = True
        Me.btnDelete.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelete.GradientHighColor = System.Drawing.SystemColors.Control
        Me.btnDelete.GradientLowColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnDelete.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnDelete.HighlightBorder = False
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDelete.Location = New System.Drawing.Point(282, 20)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.ShowBorderOnHighlight = False
        Me.btnDelete.Size = New System.Drawing.Size(39, 33)
        Me.btnDelete.TabIndex = 8
        Me.btnDelete.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnEditServer
        '
        Me.btnEditServer.AlphaMax = 255
        Me.btnEditServer.AlphaMin = 100
        Me.btnEditServer.AlphaToolTip = "Edit Selected Item"
        Me.btnEditServer.BackColor = System.Drawing.Color.Transparent
        Me.btnEditServer.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ActiveCaption)
        Me.btnEditServer.ButtonBorder = New Ascend.Border(1)
        Me.btnEditServer.ButtonFont = New System.Drawing.Font("Calibri", 20.2752!)
        Me.btnEditServer.ButtonForeColor = System.Drawing.Color.Black
        Me.btnEditServer.Caption = ""
        Me.btnEditServer.CornerRadius = New Ascend.CornerRadius(8)
        Me.btnEditServer.debugReset = True
        Me.btnEditServer.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnEditServer.dynamicFontSize = False
        Me.btnEditServer.EnterActsLikeLeftClick = True
        Me.btnEditServer.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditServer.GradientHighColor = System.Drawing.SystemColors.Control
        Me.btnEditServer.GradientLowColor = System.Drawing.Color.SteelBlue
        Me.btnEditServer.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnEditServer.HighlightBorder = False
        Me.btnEditServer.Image = CType(resources.GetObject("btnEditServer.Image"), System.Drawing.Image)
        Me.btnEditServer.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEditServer.Location = New System.Drawing.Point(237, 20)
        Me.btnEditServer.Name = "btnEditServer"
        Me.btnEditServer.ShowBorderOnHighlight = False
        Me.btnEditServer.Size = New System.Drawing.Size(39, 33)
        Me.btnEditServer.TabIndex = 7
        Me.btnEditServer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'gLoading
        '
        Me.gLoading.Active = False
        Me.gLoading.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gLoading.BackColor = System.Drawing.Color.Transparent
        Me.gLoading.Color = System.Drawing.Color.DimGray
        Me.gLoading.InnerCircleRadius = 5
        Me.gLoading.Location = New System.Drawing.Point(118, 270)
        Me.gLoading.Name = "gLoading"
        Me.gLoading.NumberSpoke = 12
        Me.gLoading.OuterCircleRadius = 11
        Me.gLoading.RotationSpeed = 45
        Me.gLoading.Size = New System.Drawing.Size(190, 72)
        Me.gLoading.SpokeThickness = 2
        Me.gLoading.StylePreset = MRG.Controls.UI.LoadingCircle.StylePresets.MacOSX
        Me.gLoading.TabIndex = 19
        Me.gLoading.TabStop = False
        Me.gLoading.Text = "Loading"
        Me.gLoading.Visible = False
        '
        'DlWindowResizer1
        '
        Me.DlWindowResizer1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DlWindowResizer1.AnchorInParentWindow = True
        Me.DlWindowResizer1.BackColor = System.Drawing.Color.Transparent
        Me.DlWindowResizer1.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlWindowResizer1.Location = New System.Drawing.Point(402, 575)
        Me.DlWindowResizer1.Name = "DlWindowResizer1"
        Me.DlWindowResizer1.Size = New System.Drawing.Size(20, 25)
        Me.DlWindowResizer1.TabIndex = 2
        Me.DlWindowResizer1.Visible = False
        '
        'pSearchPanel
        '
        Me.pSearchPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pSearchPanel.BackColor = System.Drawing.Color.Transparent
        Me.pSearchPanel.Controls.Add(Me.btnSearchNavigatePrev)
        Me.pSearchPanel.Controls.Add(Me.txtSuperSearch)
        Me.pSearchPanel.Controls.Add(Me.btnSearchNavigateNext)
        Me.pSearchPanel.Controls.Add(Me.lblNumSearchResults)
        Me.pSearchPanel.Controls.Add(Me.lblSearch)
        Me.pSearchPanel.Location = New System.Drawing.Point(13, 55)
        Me.pSearchPanel.Name = "pSearchPanel"
        Me.pSearchPanel.Size = New System.Drawing.Size(403, 30)
        Me.pSearchPanel.TabIndex = 1
        '
        'btnSearchNavigatePrev
        '
        Me.btnSearchNavigatePrev.AlphaMax = 255
        Me.btnSearchNavigatePrev.AlphaMin = 100
        Me.btnSearchNavigatePrev.AlphaToolTip = "Navigate between highlighted results. Use keyboard's </> keys to navigate as well"
        Me.btnSearchNavigatePrev.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearchNavigatePrev.BackColor = System.Drawing.Color.Transparent
        Me.btnSearchNavigatePrev.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ActiveCaption)
        Me.btnSearchNavigatePrev.ButtonBorder = New Ascend.Border(1)
        Me.btnSearchNavigatePrev.ButtonFont = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearchNavigatePrev.ButtonForeColor = System.Drawing.Color.Black
        Me.btnSearchNavigatePrev.Caption = "<"
        Me.btnSearchNavigatePrev.CornerRadius = New Ascend.CornerRadius(8, 1, 8, 1)
        Me.btnSearchNavigatePrev.debugReset = True
        Me.btnSearchNavigatePrev.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnSearchNavigatePrev.dynamicFontSize = False
        Me.btnSearchNavigatePrev.EnterActsLikeLeftClick = True
        Me.btnSearchNavigatePrev.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearchNavigatePrev.GradientHighColor = System.Drawing.Color.White
        Me.btnSearchNavigatePrev.GradientLowColor = System.Drawing.Color.Chartreuse
        Me.btnSearchNavigatePrev.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnSearchNavigatePrev.HighlightBorder = False
        Me.btnSearchNavigatePrev.Image = Nothing
        Me.btnSearchNavigatePrev.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSearchNavigatePrev.Location = New System.Drawing.Point(367, 5)
        Me.btnSearchNavigatePrev.Name = "btnSearchNavigatePrev"
        Me.btnSearchNavigatePrev.ShowBorderOnHighlight = False
        Me.btnSearchNavigatePrev.Size = New System.Drawing.Size(18, 22)
        Me.btnSearchNavigatePrev.TabIndex = 3
        Me.btnSearchNavigatePrev.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSuperSearch
        '
        Me.txtSuperSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSuperSearch.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtSuperSearch.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSuperSearch.ForeColor = System.Drawing.Color.MidnightBlue
        Me.txtSuperSearch.Location = New System.Drawing.Point(61, 3)
        Me.txtSuperSearch.Name = "txtSuperSearch"
        Me.txtSuperSearch.Size = New System.Drawing.Size(286, 23)
        Me.txtSuperSearch.TabIndex = 2
        Me.ToolTip2.SetToolTip(Me.txtSuperSearch, "Quick Search & Tag")
        '
        'btnSearchNavigateNext
        '
        Me.btnSearchNavigateNext.AlphaMax = 255
        Me.btnSearchNavigateNext.AlphaMin = 100
        Me.btnSearchNavigateNext.AlphaToolTip = "Navigate between highlighted results. Use keyboard's </> keys to navigate as well"
        Me.btnSearchNavigateNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearchNavigateNext.BackColor = System.Drawing.Color.Transparent
        Me.btnSearchNavigateNext.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ActiveCaption)
        Me.btnSearchNavigateNext.ButtonBorder = New Ascend.Border(1)
        Me.btnSearchNavigateNext.ButtonFont = New System.Drawing.Font("Calibri", 9.0!)
        Me.btnSearchNavigateNext.ButtonForeColor = System.Drawing.Color.Black
        Me.btnSearchNavigateNext.Caption = ">"
        Me.btnSearchNavigateNext.CornerRadius = New Ascend.CornerRadius(1, 8, 1, 8)
        Me.btnSearchNavigateNext.debugReset = True
        Me.btnSearchNavigateNext.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnSearchNavigateNext.dynamicFontSize = False
        Me.btnSearchNavigateNext.EnterActsLikeLeftClick = True
        Me.btnSearchNavigateNext.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearchNavigateNext.GradientHighColor = System.Drawing.Color.White
        Me.btnSearchNavigateNext.GradientLowColor = System.Drawing.Color.Chartreuse
        Me.btnSearchNavigateNext.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnSearchNavigateNext.HighlightBorder = False
        Me.btnSearchNavigateNext.Image = Nothing
        Me.btnSearchNavigateNext.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSearchNavigateNext.Location = New System.Drawing.Point(385, 5)
        Me.btnSearchNavigateNext.Name = "btnSearchNavigateNext"
        Me.btnSearchNavigateNext.ShowBorderOnHighlight = False
        Me.btnSearchNavigateNext.Size = New System.Drawing.Size(18, 22)
        Me.btnSearchNavigateNext.TabIndex = 4
        Me.btnSearchNavigateNext.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNumSearchResults
        '
        Me.lblNumSearchResults.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNumSearchResults.AutoSize = True
        Me.lblNumSearchResults.BackColor = System.Drawing.Color.Transparent
        Me.lblNumSearchResults.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumSearchResults.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblNumSearchResults.Location = New System.Drawing.Point(353, 8)
        Me.lblNumSearchResults.Name = "lblNumSearchResults"
        Me.lblNumSearchResults.Size = New System.Drawing.Size(14, 15)
        Me.lblNumSearchResults.TabIndex = 2
        Me.lblNumSearchResults.Text = "0"
        '
        'lblSearch
        '
        Me.lblSearch.AutoSize = True
        Me.lblSearch.BackColor = System.Drawing.Color.Transparent
        Me.lblSearch.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearch.ForeColor = System.Drawing.Color.DeepSkyBlue
        Me.lblSearch.Location = New System.Drawing.Point(5, 6)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(45, 15)
        Me.lblSearch.TabIndex = 1
        Me.lblSearch.Text = "&Search:"
        '
        'ToolTip2
        '
        Me.ToolTip2.BackColor = System.Drawing.Color.Yellow
        Me.ToolTip2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolTip2.IsBalloon = True
        '
        'btnAddGroup
        '
        Me.btnAddGroup.AlphaMax = 255
        Me.btnAddGroup.AlphaMin = 200
        Me.btnAddGroup.AlphaToolTip = "Add new Group to repository (Alt-G)"
        Me.btnAddGroup.BackColor = System.Drawing.Color.Transparent
        Me.btnAddGroup.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ActiveCaption)
        Me.btnAddGroup.ButtonBorder = New Ascend.Border(1)
        Me.btnAddGroup.ButtonFont = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Italic)
        Me.btnAddGroup.ButtonForeColor = System.Drawing.Color.Green
        Me.btnAddGroup.Caption = ""
        Me.btnAddGroup.CornerRadius = New Ascend.CornerRadius(8)
        Me.btnAddGroup.debugReset = True
        Me.btnAddGroup.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnAddGroup.dynamicFontSize = False
        Me.btnAddGroup.EnterActsLikeLeftClick = True
        Me.btnAddGroup.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddGroup.GradientHighColor = System.Drawing.SystemColors.Control
        Me.btnAddGroup.GradientLowColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.btnAddGroup.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnAddGroup.HighlightBorder = False
        Me.btnAddGroup.Image = CType(resources.GetObject("btnAddGroup.Image"), System.Drawing.Image)
        Me.btnAddGroup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAddGroup.Location = New System.Drawing.Point(64, 39)
        Me.btnAddGroup.Name = "btnAddGroup"
        Me.btnAddGroup.ShowBorderOnHighlight = False
        Me.btnAddGroup.Size = New System.Drawing.Size(37, 33)
        Me.btnAddGroup.TabIndex = 6
        Me.btnAddGroup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnAddGroup, "Add Group")
        Me.ToolTip2.SetToolTip(Me.btnAddGroup, "Add Group")
        '
        'btnAddServer
        '
        Me.btnAddServer.AlphaMax = 255
        Me.btnAddServer.AlphaMin = 200
        Me.btnAddServer.AlphaToolTip = "Edit Selected Item"
        Me.btnAddServer.BackColor = System.Drawing.Color.Transparent
        Me.btnAddServer.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ActiveCaption)
        Me.btnAddServer.ButtonBorder = New Ascend.Border(1)
        Me.btnAddServer.ButtonFont = New System.Drawing.Font("Calibri", 20.2752!)
        Me.btnAddServer.ButtonForeColor = System.Drawing.Color.Green
        Me.btnAddServer.Caption = ""
        Me.btnAddServer.CornerRadius = New Ascend.CornerRadius(8)
        Me.btnAddServer.debugReset = True
        Me.btnAddServer.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnAddServer.dynamicFontSize = False
        Me.btnAddServer.EnterActsLikeLeftClick = True
        Me.btnAddServer.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddServer.GradientHighColor = System.Drawing.SystemColors.Control
        Me.btnAddServer.GradientLowColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.btnAddServer.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnAddServer.HighlightBorder = False
        Me.btnAddServer.Image = CType(resources.GetObject("btnAddServer.Image"), System.Drawing.Image)
        Me.btnAddServer.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAddServer.Location = New System.Drawing.Point(20, 39)
        Me.btnAddServer.Name = "btnAddServer"
        Me.btnAddServer.ShowBorderOnHighlight = False
        Me.btnAddServer.Size = New System.Drawing.Size(39, 33)
        Me.btnAddServer.TabIndex = 5
        Me.btnAddServer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.btnAddServer, "Add new server")
        Me.ToolTip2.SetToolTip(Me.btnAddServer, "Add new server")
        '
        'ToolTip1
        '
        Me.ToolTip1.BackColor = System.Drawing.Color.SteelBlue
        Me.ToolTip1.ForeColor = System.Drawing.Color.Azure
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTip1.ToolTipTitle = "Server Information"
        '
        'txtMouseXY
        '
        Me.txtMouseXY.BackColor = System.Drawing.Color.PaleTurquoise
        Me.txtMouseXY.Location = New System.Drawing.Point(205, 8)
        Me.txtMouseXY.Name = "txtMouseXY"
        Me.txtMouseXY.Size = New System.Drawing.Size(97, 21)
        Me.txtMouseXY.TabIndex = 17
        Me.txtMouseXY.Visible = False
        '
        'pLowerStats
        '
        Me.pLowerStats.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pLowerStats.BackColor = System.Drawing.Color.Transparent
        Me.pLowerStats.Controls.Add(Me.Label2)
        Me.pLowerStats.Controls.Add(Me.lblStatsNumOfServers)
        Me.pLowerStats.Controls.Add(Me.Label5)
        Me.pLowerStats.Location = New System.Drawing.Point(15, 591)
        Me.pLowerStats.Name = "pLowerStats"
        Me.pLowerStats.Size = New System.Drawing.Size(124, 27)
        Me.pLowerStats.TabIndex = 19
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Webdings", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.DeepSkyBlue
        Me.Label2.Location = New System.Drawing.Point(5, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(21, 18)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "4"
        '
        'lblStatsNumOfServers
        '
        Me.lblStatsNumOfServers.AutoSize = True
        Me.lblStatsNumOfServers.BackColor = System.Drawing.Color.Transparent
        Me.lblStatsNumOfServers.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatsNumOfServers.ForeColor = System.Drawing.Color.Green
        Me.lblStatsNumOfServers.Location = New System.Drawing.Point(25, 5)
        Me.lblStatsNumOfServers.Name = "lblStatsNumOfServers"
        Me.lblStatsNumOfServers.Size = New System.Drawing.Size(14, 15)
        Me.lblStatsNumOfServers.TabIndex = 7
        Me.lblStatsNumOfServers.Text = "0"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(50, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 15)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Server/s"
        '
        'pProgressbarPanel
        '
        Me.pProgressbarPanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pProgressbarPanel.BackColor = System.Drawing.SystemColors.Control
        Me.pProgressbarPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pProgressbarPanel.Controls.Add(Me.LoadingCircle1)
        Me.pProgressbarPanel.Controls.Add(Me.Label3)
        Me.pProgressbarPanel.Controls.Add(Me.pbProgress)
        Me.pProgressbarPanel.Location = New System.Drawing.Point(24, 302)
        Me.pProgressbarPanel.Name = "pProgressbarPanel"
        Me.pProgressbarPanel.Size = New System.Drawing.Size(382, 71)
        Me.pProgressbarPanel.TabIndex = 20
        Me.pProgressbarPanel.Visible = False
        '
        'LoadingCircle1
        '
        Me.LoadingCircle1.Active = True
        Me.LoadingCircle1.BackColor = System.Drawing.Color.Transparent
        Me.LoadingCircle1.Color = System.Drawing.Color.DimGray
        Me.LoadingCircle1.InnerCircleRadius = 5
        Me.LoadingCircle1.Location = New System.Drawing.Point(15, 0)
        Me.LoadingCircle1.Name = "LoadingCircle1"
        Me.LoadingCircle1.NumberSpoke = 12
        Me.LoadingCircle1.OuterCircleRadius = 11
        Me.LoadingCircle1.RotationSpeed = 45
        Me.LoadingCircle1.Size = New System.Drawing.Size(34, 32)
        Me.LoadingCircle1.SpokeThickness = 2
        Me.LoadingCircle1.StylePreset = MRG.Controls.UI.LoadingCircle.StylePresets.MacOSX
        Me.LoadingCircle1.TabIndex = 20
        Me.LoadingCircle1.TabStop = False
        Me.LoadingCircle1.Text = "Loading"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(58, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(174, 15)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Creating/Updating Repository..."
        '
        'pbProgress
        '
        Me.pbProgress.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbProgress.Location = New System.Drawing.Point(12, 34)
        Me.pbProgress.Name = "pbProgress"
        Me.pbProgress.Size = New System.Drawing.Size(353, 29)
        Me.pbProgress.TabIndex = 0
        '
        'LoadingCircle2
        '
        Me.LoadingCircle2.Active = True
        Me.LoadingCircle2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LoadingCircle2.BackColor = System.Drawing.Color.PowderBlue
        Me.LoadingCircle2.Color = System.Drawing.Color.FromArgb(CType(CType(122, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.LoadingCircle2.InnerCircleRadius = 5
        Me.LoadingCircle2.Location = New System.Drawing.Point(149, 591)
        Me.LoadingCircle2.Name = "LoadingCircle2"
        Me.LoadingCircle2.NumberSpoke = 12
        Me.LoadingCircle2.OuterCircleRadius = 11
        Me.LoadingCircle2.RotationSpeed = 60
        Me.LoadingCircle2.Size = New System.Drawing.Size(31, 26)
        Me.LoadingCircle2.SpokeThickness = 2
        Me.LoadingCircle2.StylePreset = MRG.Controls.UI.LoadingCircle.StylePresets.MacOSX
        Me.LoadingCircle2.TabIndex = 24
        Me.LoadingCircle2.Text = "LoadingCircle2"
        Me.LoadingCircle2.Visible = False
        '
        'btnZoomOut
        '
        Me.btnZoomOut.AlphaMax = 255
        Me.btnZoomOut.AlphaMin = 50
        Me.btnZoomOut.AlphaToolTip = "Zoom Out"
        Me.btnZoomOut.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnZoomOut.BackColor = System.Drawing.Color.PowderBlue
        Me.btnZoomOut.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ActiveCaption)
        Me.btnZoomOut.ButtonBorder = New Ascend.Border(1)
        Me.btnZoomOut.ButtonFont = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnZoomOut.ButtonForeColor = System.Drawing.Color.Black
        Me.btnZoomOut.Caption = ""
        Me.btnZoomOut.CornerRadius = New Ascend.CornerRadius(8)
        Me.btnZoomOut.debugReset = True
        Me.btnZoomOut.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnZoomOut.dynamicFontSize = False
        Me.btnZoomOut.EnterActsLikeLeftClick = True
        Me.btnZoomOut.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnZoomOut.GradientHighColor = System.Drawing.SystemColors.Control
        Me.btnZoomOut.GradientLowColor = System.Drawing.Color.YellowGreen
        Me.btnZoomOut.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnZoomOut.HighlightBorder = False
        Me.btnZoomOut.Image = CType(resources.GetObject("btnZoomOut.Image"), System.Drawing.Image)
        Me.btnZoomOut.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnZoomOut.Location = New System.Drawing.Point(361, 588)
        Me.btnZoomOut.Name = "btnZoomOut"
        Me.btnZoomOut.ShowBorderOnHighlight = False
        Me.btnZoomOut.Size = New System.Drawing.Size(23, 29)
        Me.btnZoomOut.TabIndex = 22
        Me.btnZoomOut.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DlIntellisenseBox1
        '
        Me.DlIntellisenseBox1.AutoSize = True
        Me.DlIntellisenseBox1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlIntellisenseBox1.intellisenseValues = Nothing
        Me.DlIntellisenseBox1.lastSelectedValue = Nothing
        Me.DlIntellisenseBox1.Location = New System.Drawing.Point(83, 107)
        Me.DlIntellisenseBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.DlIntellisenseBox1.Name = "DlIntellisenseBox1"
        Me.DlIntellisenseBox1.showNoMoreThan = 100
        Me.DlIntellisenseBox1.Size = New System.Drawing.Size(215, 176)
        Me.DlIntellisenseBox1.TabIndex = 18
        Me.DlIntellisenseBox1.TextBoxHost = Me.txtSuperSearch
        Me.DlIntellisenseBox1.Visible = False
        '
        'btnZoomIn
        '
        Me.btnZoomIn.AlphaMax = 255
        Me.btnZoomIn.AlphaMin = 50
        Me.btnZoomIn.AlphaToolTip = "Zoom In"
        Me.btnZoomIn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnZoomIn.BackColor = System.Drawing.Color.PowderBlue
        Me.btnZoomIn.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ActiveCaption)
        Me.btnZoomIn.ButtonBorder = New Ascend.Border(1)
        Me.btnZoomIn.ButtonFont = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnZoomIn.ButtonForeColor = System.Drawing.Color.Black
        Me.btnZoomIn.Caption = ""
        Me.btnZoomIn.CornerRadius = New Ascend.CornerRadius(8)
        Me.btnZoomIn.debugReset = True
        Me.btnZoomIn.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnZoomIn.dynamicFontSize = False
        Me.btnZoomIn.EnterActsLikeLeftClick = True
        Me.btnZoomIn.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnZoomIn.GradientHighColor = System.Drawing.SystemColors.Control
        Me.btnZoomIn.GradientLowColor = System.Drawing.Color.YellowGreen
        Me.btnZoomIn.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnZoomIn.HighlightBorder = False
        Me.btnZoomIn.Image = CType(resources.GetObject("btnZoomIn.Image"), System.Drawing.Image)
        Me.btnZoomIn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnZoomIn.Location = New System.Drawing.Point(384, 588)
        Me.btnZoomIn.Name = "btnZoomIn"
        Me.btnZoomIn.ShowBorderOnHighlight = False
        Me.btnZoomIn.Size = New System.Drawing.Size(22, 29)
        Me.btnZoomIn.TabIndex = 21
        Me.btnZoomIn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DlWindowTitle1
        '
        Me.DlWindowTitle1.AlphaAnimation = True
        Me.DlWindowTitle1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DlWindowTitle1.AnchorInParentWindow = True
        Me.DlWindowTitle1.BackColor = System.Drawing.Color.Transparent
        Me.DlWindowTitle1.CloseButtonVisible = False
        Me.DlWindowTitle1.ControlsAlphaLevel = 200
        Me.DlWindowTitle1.Curve = 8
        Me.DlWindowTitle1.DynamicIconSize = True
        Me.DlWindowTitle1.DynamicTitleSize = False
        Me.DlWindowTitle1.ExportIconToParentForm = False
        Me.DlWindowTitle1.Font = New System.Drawing.Font("Segoe UI Semibold", 14.25!)
        Me.DlWindowTitle1.GradientHighColor = System.Drawing.Color.Beige
        Me.DlWindowTitle1.GradientLowColor = System.Drawing.Color.LightSteelBlue
        Me.DlWindowTitle1.Icon = CType(resources.GetObject("DlWindowTitle1.Icon"), System.Drawing.Icon)
        Me.DlWindowTitle1.IconAutoBlackAndWhite = False
        Me.DlWindowTitle1.IconMouseOver = CType(resources.GetObject("DlWindowTitle1.IconMouseOver"), System.Drawing.Icon)
        Me.DlWindowTitle1.Icons3D = True
        Me.DlWindowTitle1.Image = CType(resources.GetObject("DlWindowTitle1.Image"), System.Drawing.Image)
        Me.DlWindowTitle1.InheritParentTitle = False
        Me.DlWindowTitle1.IsDockingWindow = True
        Me.DlWindowTitle1.Location = New System.Drawing.Point(5, 0)
        Me.DlWindowTitle1.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.DlWindowTitle1.MaxButtonEnabled = True
        Me.DlWindowTitle1.MaxButtonVisible = True
        Me.DlWindowTitle1.MinButtonVisible = False
        Me.DlWindowTitle1.Moveable = False
        Me.DlWindowTitle1.Name = "DlWindowTitle1"
        Me.DlWindowTitle1.OverrideAutoEvent_Close = False
        Me.DlWindowTitle1.PanelAlphaLevel = 200
        Me.DlWindowTitle1.RenderMode = Ascend.Windows.Forms.RenderMode.Professional
        Me.DlWindowTitle1.ShadeButtonVisible = False
        Me.DlWindowTitle1.ShowBorder = False
        Me.DlWindowTitle1.Size = New System.Drawing.Size(420, 35)
        Me.DlWindowTitle1.TabIndex = 13
        Me.DlWindowTitle1.Title = "Server Repository"
        Me.DlWindowTitle1.TitleFont = New System.Drawing.Font("Segoe UI Semibold", 14.25!)
        Me.DlWindowTitle1.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.DlWindowTitle1.TopMostPreview = False
        Me.DlWindowTitle1.WindowMenu = Me.mnu_Repository_Main
        Me.DlWindowTitle1.WindowMenuButtonVisible = True
        Me.DlWindowTitle1.WindowState = System.Windows.Forms.FormWindowState.Normal
        '
        'DlAlphaButton1
        '
        Me.DlAlphaButton1.AlphaMax = 255
        Me.DlAlphaButton1.AlphaMin = 100
        Me.DlAlphaButton1.AlphaToolTip = Nothing
        Me.DlAlphaButton1.BackColor = System.Drawing.Color.Transparent
        Me.DlAlphaButton1.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ActiveCaption)
        Me.DlAlphaButton1.ButtonBorder = New Ascend.Border(1)
        Me.DlAlphaButton1.ButtonFont = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Italic)
        Me.DlAlphaButton1.ButtonForeColor = System.Drawing.Color.Green
        Me.DlAlphaButton1.Caption = "Add Server"
        Me.DlAlphaButton1.CornerRadius = New Ascend.CornerRadius(8)
        Me.DlAlphaButton1.debugReset = True
        Me.DlAlphaButton1.DialogResult = System.Windows.Forms.DialogResult.None
        Me.DlAlphaButton1.dynamicFontSize = False
        Me.DlAlphaButton1.EnterActsLikeLeftClick = True
        Me.DlAlphaButton1.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlAlphaButton1.GradientHighColor = System.Drawing.Color.GreenYellow
        Me.DlAlphaButton1.GradientLowColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.DlAlphaButton1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.DlAlphaButton1.HighlightBorder = False
        Me.DlAlphaButton1.Image = CType(resources.GetObject("DlAlphaButton1.Image"), System.Drawing.Image)
        Me.DlAlphaButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.DlAlphaButton1.Location = New System.Drawing.Point(13, 20)
        Me.DlAlphaButton1.Name = "DlAlphaButton1"
        Me.DlAlphaButton1.ShowBorderOnHighlight = False
        Me.DlAlphaButton1.Size = New System.Drawing.Size(124, 33)
        Me.DlAlphaButton1.TabIndex = 0
        Me.DlAlphaButton1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BackgroundWorker2_VersionStatus
        '
        '
        'ServerInfoToolStripMenuItem
        '
        Me.ServerInfoToolStripMenuItem.Name = "ServerInfoToolStripMenuItem"
        Me.ServerInfoToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.ServerInfoToolStripMenuItem.Text = "Server Info"
        '
        'UCRepository
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.btnAddServer)
        Me.Controls.Add(Me.btnZoomOut)
        Me.Controls.Add(Me.pProgressbarPanel)
        Me.Controls.Add(Me.LoadingCircle2)
        Me.Controls.Add(Me.DlIntellisenseBox1)
        Me.Controls.Add(Me.btnZoomIn)
        Me.Controls.Add(Me.txtMouseXY)
        Me.Controls.Add(Me.btnAddGroup)
        Me.Controls.Add(Me.DlWindowTitle1)
        Me.Controls.Add(Me.pLowerStats)
        Me.Controls.Add(Me.gMainPanel)
        Me.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "UCRepository"
        Me.Size = New System.Drawing.Size(428, 621)
        Me.mnu_Repository_Main.ResumeLayout(False)
        Me.cMenu_Tree.ResumeLayout(False)
        Me.gMainPanel.ResumeLayout(False)
        Me.cMenu_More.ResumeLayout(False)
        Me.pSearchPanel.ResumeLayout(False)
        Me.pSearchPanel.PerformLayout()
        Me.pLowerStats.ResumeLayout(False)
        Me.pLowerStats.PerformLayout()
        Me.pProgressbarPanel.ResumeLayout(False)
        Me.pProgressbarPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
