Namespace UCRepository
Partial Class UCRepository
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents Thread_DTLoader As System.ComponentModel.BackgroundWorker
    Friend WithEvents mnu_Repository_Main As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuMain_Reload As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DlWindowTitle1 As DLWindowTitle
    Friend WithEvents BackgroundWorker1_OnlineStatus As System.ComponentModel.BackgroundWorker
    Friend WithEvents cMenu_Tree As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cMenu_Server As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMenu_Group As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents DlWindowResizer1 As DLWindowResizer
    Friend WithEvents pSearchPanel As System.Windows.Forms.Panel
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents txtSuperSearch As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents gLoading As MRG.Controls.UI.LoadingCircle
    Friend WithEvents btnDelete As DLAlphaButton
    Friend WithEvents btnEditServer As DLAlphaButton
    Friend WithEvents DlAlphaButton2 As DLAlphaButton
    Friend WithEvents btnMore As DLAlphaButton
    Private WithEvents gMainPanel As Ascend.Windows.Forms.GradientPanel
    Friend WithEvents cMenu_More As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuRepositoryConfiguration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PropertiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AddNewServerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteServerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ServerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblNumSearchResults As System.Windows.Forms.Label
    Friend WithEvents btnSearchNavigateNext As DLAlphaButton
    Friend WithEvents btnSearchNavigatePrev As DLAlphaButton
    Friend WithEvents TreeView1 As GalteZa.UserControls.DLTreeViewExtender
    Friend WithEvents txtMouseXY As System.Windows.Forms.TextBox
    Friend WithEvents DlIntellisenseBox1 As DLIntellisenseBox
    Friend WithEvents pLowerStats As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblStatsNumOfServers As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents DlAlphaButton1 As DLAlphaButton
    Friend WithEvents btnAddGroup As DLAlphaButton
    Friend WithEvents mnuAssignServerToGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmptyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUnassignServerFromGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMain_Configuration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pProgressbarPanel As System.Windows.Forms.Panel
    Friend WithEvents pbProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents LoadingCircle1 As MRG.Controls.UI.LoadingCircle
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnZoomIn As DLAlphaButton
    Friend WithEvents btnZoomOut As DLAlphaButton
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMain_Version_Disabled As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadingCircle2 As MRG.Controls.UI.LoadingCircle
    Friend WithEvents btnAddServer As DLAlphaButton
    Friend WithEvents BackgroundWorker2_VersionStatus As System.ComponentModel.BackgroundWorker
    Friend WithEvents ServerInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
