' Declares the designer-managed part of a Windows Forms user control: its context-menu items,
' three public events, private flags, data tables, theme colors and an effects helper. Dispose is
' its only method and releases the designer component container before the base control cleans up.
Imports Ascend
Imports System.ComponentModel
Imports UCRepository.GalteZa.UserControls
Imports System.Data.SqlClient
Imports UCRepository.GalteZa
Imports UCRepository.GalteZa.Common
Namespace UCRepository
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class UCRepository
    Inherits System.Windows.Forms.UserControl


    'Components'
    Private components As System.ComponentModel.IContainer
    Friend WithEvents ConnectWithToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMenu_Connect_RDP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMenu_Connect_SSMS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProfilerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Public Event Closed As ClosedEventHandler
    Public Event AssignToGroupMenuEH As System.EventHandler
    Public Event RepositoryItemSelected As RepositoryItemSelectedEventHandler

    Private Background1Complete As Boolean
    Private Background2Complete As Boolean
    Private DTIsReady As Boolean
    Private _UseDynamicFonts As Boolean
    Private _DLCommon As GalteZa.Common.DLCommonFunctions
    Private _showLowerStats As Boolean
    Private DT As System.Data.DataTable
    Private DT_Groups As System.Data.DataTable
    Private DT_ServersByVersion As System.Data.DataTable
    Private DT_ServersByStatus As System.Data.DataTable
    Private _ThemeColor1 As System.Drawing.Color
    Private _ThemeColor2 As System.Drawing.Color
    ''' <summary>
    ''' Created by a field initializer, so the helper exists before any constructor body code runs.
    ''' </summary>
    Private FX As New GalteZa.Effects.DLEffects
    Private AnimationStyle As AnimationStyleEnum

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are disposed only on an explicit Dispose(True); a finalizer call
            ' (disposing False) or a null container skips them.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally so the base control still cleans up even if disposing a component throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

	End Class
End Namespace
