' Shows a DataTable in an embedded size-chart control and exposes the window title as Caption.
' Setting dtChartData stores the table in a field, then refreshData pushes it to the chart. The
' getter reads back from the chart rather than the field. The constructor's refreshData call
' changes nothing, because the field is still Nothing at that point.
Imports System.ComponentModel

Public Class frmTableSizeChart
    
    Public Property Caption() As String
        Get
            Return DlWindowTitle1.Title
        End Get
        Set(ByVal value As String)
            DlWindowTitle1.Title = value
        End Set
    End Property

    Private _dtChartData As System.Data.DataTable
    ''' <summary>
    ''' Declared without a type, so it takes and returns Object.
    ''' </summary>
    Public Property dtChartData()

        Get
            Return DatabaseSizeChart1.dtChartData
        End Get
        Set(ByVal value)
            _dtChartData = value
            refreshData()
        End Set
    End Property

    Private Sub buildFakeData()

        'Generate fake index names
        Dim dt As New System.Data.DataTable
        dt.Columns.Add("IndexName", Type.GetType("System.String"))
        dt.Columns.Add("IndexSize_kb", Type.GetType("System.Int64"))

        dt.Rows.Add("Date", 5000)
        dt.Rows.Add("IX_1", 1000)
        dt.Rows.Add("IX_2", 200)
        dt.Rows.Add("IX_3", 900)

        ' Goes through the property setter rather than the field, so the chart is refreshed at
        ' once.
        dtChartData = dt

    End Sub

    Public Sub refreshData()

        ' With no table set, the chart keeps whatever data it already has.
        If _dtChartData IsNot Nothing Then
            DatabaseSizeChart1.dtChartData = _dtChartData
        End If

    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        'Init the form
        refreshData()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
