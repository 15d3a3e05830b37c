' Declares the main window's controls as WithEvents fields of a partial form class, so that
' handlers with Handles clauses elsewhere in the class can attach to them, and stops the program
' when the form is disposed. The fields cover a tree view, a loading panel with label and progress
' bar, an options panel with two radio buttons and several buttons, some context menus with their
' items, a search box with a button, and a messages panel. Each field is Nothing until it is
' assigned. The Disposed handler is the only method declared here.
Imports System.Windows.Forms.DataVisualization
Imports Ascend
Imports Ascend.Windows.Forms
Imports DLCoreEngine
Imports GalteZaUC.UserControls

Partial Class frmMain
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Typed from an imported library rather than as the standard TreeView. Because the field is
	''' WithEvents, assigning a new instance detaches every Handles-bound handler from the old
	''' control and attaches it to the new one.
	''' </summary>
	Friend WithEvents TreeView1 As DLTreeViewExtender
	Friend WithEvents pLoading As System.Windows.Forms.Panel
    Friend WithEvents lblLoading As System.Windows.Forms.Label
    Friend WithEvents pbLoadingPr As System.Windows.Forms.ProgressBar
	Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents pOptions As System.Windows.Forms.Panel
    Friend WithEvents optHierarchyDatabase As System.Windows.Forms.RadioButton
    Friend WithEvents optHierarchyHardDrive As System.Windows.Forms.RadioButton
    Friend WithEvents lblHierarchyLevel As System.Windows.Forms.Label
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnChangeDatabase As System.Windows.Forms.Button
    ''' <summary>
    ''' The End statement terminates the whole process as soon as this form is disposed. Other open
    ''' forms and running threads stop with it, and pending Finally blocks elsewhere do not run.
    ''' </summary>
    Private Sub frmMain_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        End
    End Sub
    Friend WithEvents btnAbout As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cMenuTablePreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMenuTablePreview_First100 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMenuTablePreview_Last100 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DlIntellisenseBox1 As DLIntellisenseBox
    Friend WithEvents txtQuickSearch As System.Windows.Forms.TextBox
    Friend WithEvents btnQuickSearch As DLAlphaButton
    Friend WithEvents btnSSMS As System.Windows.Forms.Button

    ''' <summary>
    ''' Uses the short ToolStripMenuItem name, which must resolve through project-level imports
    ''' because the Imports at the top do not include System.Windows.Forms.
    ''' </summary>
    Friend WithEvents cMenuFileProperties As ToolStripMenuItem
    Friend WithEvents btnFullFileMap As System.Windows.Forms.Button
    Friend WithEvents btnChart As System.Windows.Forms.Button
    Friend WithEvents ChartsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChartsContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DatabaseSizePieToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMenuCopyToClipboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMenuTableProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExcludeSystemDatabasesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpAboutContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMenuServerProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMenuDatabaseProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TableSizeDataIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenWithToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMenuOpenWithSSMS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMenuPreviewOpenWithSSMS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMenuOpenWithProfiler As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Like cMenuFileProperties, it relies on a project-level import to resolve the short Panel
    ''' type name.
    ''' </summary>
    Friend WithEvents PanelMessages As Panel
End Class
