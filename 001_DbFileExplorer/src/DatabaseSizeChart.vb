' Plots sizes from a DataTable as the first series of Chart1 and shows their sum in the first
' title. Setting dtChartData rebinds the chart at once, and the Load event rebinds again for data
' assigned before the control loaded. ChartDisplayed chooses which columns are read, so it must be
' set before dtChartData, because changing it alone does not rebind. The menu handlers change only
' the series chart type and keep the data.
Imports System.Data.SqlClient
Imports DLCoreEngine
Imports GalteZa.Common
Imports System.Windows.Forms.DataVisualization.Charting

Public Class DatabaseSizeChart
    Public Enum ChartDisplayedEnum
        DatabasesSize = 0
        TableSize = 1
    End Enum
    Dim _dtChartData As DataTable

    Dim DLC As New DLCommonFunctions
    Public Property ChartDisplayed As ChartDisplayedEnum = ChartDisplayedEnum.DatabasesSize

    Public Property dtChartData As DataTable
        Get
            Return _dtChartData
        End Get
        Set(value As DataTable)
            _dtChartData = value
            refreshData()
        End Set
    End Property


    Private Sub refreshData()
        Try
            ' With no table yet assigned this is a no-op, so the first Load before any data leaves
            ' the chart unbound.
            If _dtChartData Is Nothing Then Exit Sub
            Chart1.DataSource = _dtChartData

            If ChartDisplayed = ChartDisplayedEnum.DatabasesSize Then
                Chart1.Series(0).XValueMember = "dbname"
                Chart1.Series(0).YValueMembers = "dbsize"
                Chart1.Series(0).Label = "#VALX - #VALY{N0} (mb)"
            ElseIf ChartDisplayed = ChartDisplayedEnum.TableSize Then
                Chart1.Series(0).XValueMember = "IndexName"
                Chart1.Series(0).YValueMembers = "IndexSize_kb"
                Chart1.Series(0).Label = "#VALX - #VALY{N0} (kb)"
            End If

            Chart1.Series(0).YValueType = DataVisualization.Charting.ChartValueType.Auto

            'Update total size
            Dim totalSize As Long = 0
            ' The total is kept in kb: each database size in mb is multiplied by 1024, so 123 mb
            ' adds 125952, while index sizes are added as they are.
            For Each dr In dtChartData.Rows
                If ChartDisplayed = ChartDisplayedEnum.DatabasesSize Then
                    totalSize += (dr("dbsize") * 1024)  'Data is in mb
                ElseIf ChartDisplayed = ChartDisplayedEnum.TableSize Then
                    totalSize += (dr("IndexSize_kb"))  'Data is in kb
                End If
            Next

            ' The kb total and two decimal places are handed to getBestSizeUnit for display.
            Dim TitleText = "Total Size: " & DLC.getBestSizeUnit(totalSize, 2)
            Chart1.Titles(0).Text = TitleText

        Catch ex As Exception
            ReportError(ex, "", GalteZa.DLLogger.LogSeverity_Enum.Error, False, Nothing)
        End Try
    End Sub

    Private Sub DatabaseSizeChart_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.refreshData()
    End Sub


    Private Sub PieToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PieToolStripMenuItem.Click
        Chart1.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.Pie
    End Sub

    Private Sub GraphToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GraphToolStripMenuItem.Click
        Chart1.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.Column
    End Sub

    Private Sub StackedBarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StackedBarToolStripMenuItem.Click
        Chart1.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.RangeBar
    End Sub
End Class
