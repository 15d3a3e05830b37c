Public Class frmDatabaseSizeChart

    Dim _dtChartData As DataTable    'Stores a datTable

    ''' <summary>
    ''' The getter reads back from the chart control, not _dtChartData, so it returns Nothing until
    ''' a table has been passed on.
    ''' </summary>
    Public Property dtChartData()
        Get
            Return DatabaseSizeChart1.dtChartData
        End Get
        Set(value)
            _dtChartData = value
            refreshData()
        End Set
    End Property

    Private Sub buildFakeData()
        'The databases size report
        Dim dt As New DataTable

        dt.Columns.Add("dbname", Type.GetType("System.String"))
        dt.Columns.Add("dbsize", Type.GetType("System.Int64"))

        '(line by line) You are going to probably paste a value from a variable here, but they should be in the correct order:
        dt.Rows.Add(New Object() {"master", 123})
        dt.Rows.Add(New Object() {"model", 23})
        dt.Rows.Add(New Object() {"tempdb", 200})
        dt.Rows.Add(New Object() {"msdb", 300})
        dt.Rows.Add(New Object() {"userdb", 450})

        dtChartData = dt
    End Sub

    Public Sub refreshData()
        ' Nothing is not passed on, so the chart keeps its last table.
        If _dtChartData IsNot Nothing Then
            DatabaseSizeChart1.dtChartData = _dtChartData
        End If
    End Sub

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        refreshData()
        ' Add any initialization after the InitializeComponent() call.

    End Sub
End Class
