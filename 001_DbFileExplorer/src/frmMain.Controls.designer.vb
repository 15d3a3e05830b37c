Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents btnSqlWarningDismiss As DLAlphaButton
    Friend WithEvents FlowLayoutPanelRightButtons As FlowLayoutPanel
    Friend WithEvents btnRefreshNew As DLAlphaButton
    Friend WithEvents btnSqlTools As DLAlphaButton
    Friend WithEvents ContextMenuStripOpenWith As ContextMenuStrip
    Friend WithEvents cMenuOpenWithSSMS1 As ToolStripMenuItem
    Friend WithEvents cMenuOpenWithProfiler1 As ToolStripMenuItem
    Friend WithEvents AdvancedToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ShowFullFileMapToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As ToolStripSeparator
    Friend WithEvents btnChartNew As DLAlphaButton
    Friend WithEvents btnAdvancedOptions As DLAlphaButton
    Friend WithEvents btnAboutNew As DLAlphaButton
    Friend WithEvents ContextMenuStripAdvanced As ContextMenuStrip
    Friend WithEvents ShowEntireFileMapToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ServerPropertiesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents btnChangeDatabaseNew As DLAlphaButton
    Friend WithEvents BackgroundWorkerLazyTableFiller As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblQuickSearchNumResults As Label
    Friend WithEvents LoadingCircleSearchLazyBackground As MRG.Controls.UI.LoadingCircle
    Friend WithEvents cMenuBackupWithSqlTableZip As ToolStripMenuItem
    Friend WithEvents OpenWithToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemOpenWithSSMS As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemOpenWithProfiler As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As ToolStripSeparator
    Friend WithEvents ToolStripMenuItemOpenWithSqlQueryZipper As ToolStripMenuItem
End Class
