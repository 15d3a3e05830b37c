' Shows the properties of the table named by the DlTableProperties1 control and offers actions on
' it. Both preview buttons pass that TableName to previewTable, differing only in the Boolean
' flag. The graph button fetches the table's property DataSet and gives a chart form one of its
' tables with an extra row added. A drop shadow is created on load and redrawn on every resize.
Imports GalteZa
Imports GalteZa.DLCoreEngineCs

Public Class frmTableProperties

    ''' <summary>
    ''' Stays Nothing in design mode, which is why the Resize handler checks it before refreshing.
    ''' </summary>
    Private _shadow As DLCoreEngineCs.UI.Dropshadow

    Private Sub btnOK_ButtonClick(sender As Object, e As MouseEventArgs) Handles btnOK.ButtonClick
        Me.Close()
    End Sub

    Private Sub btnTablePreview_ButtonClick(sender As Object, e As MouseEventArgs) Handles btnTablePreview.ButtonClick
        previewTable(Me.DlTableProperties1.TableName, False)
    End Sub

    Private Sub btnTablePreviewLast100_ButtonClick(sender As Object, e As MouseEventArgs) Handles btnTablePreviewLast100.ButtonClick
        previewTable(Me.DlTableProperties1.TableName, True)

    End Sub

    Private Sub DlTableProperties1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles DlTableProperties1.MouseDoubleClick

    End Sub

    Private Sub ShowTableSizeGraph()
        Dim frmChart As New frmTableSizeChart
        Try

            frmChart.Caption = "[" & DlTableProperties1.TableName & "] - Data/Index Size"

            ' Needs at least three tables and a row in table 0; otherwise the exception is
            ' reported below and no chart opens.
            Dim ds As DataSet = DlTableProperties1.sqlLibControl.GetTableProperties(DlTableProperties1.TableName)

            ' The new row is appended to this table itself, after any rows it already holds.
            Dim dtX As DataTable = ds.Tables(2)

            Dim pieRow As DataRow = dtX.NewRow

            pieRow(0) = "Data"
            pieRow(1) = "HEAP"
            ' A DBNull file group is replaced by the text "N/A".
            If Not IsDBNull(ds.Tables(0).Rows(0)("MainFileGroup")) Then
                pieRow(2) = ds.Tables(0).Rows(0)("MainFileGroup")
            Else
                pieRow(2) = "N/A"
            End If
            pieRow(3) = ds.Tables(0).Rows(0)("Data_size_in_k")

            dtX.Rows.Add(pieRow)

            frmChart.dtChartData = dtX
            frmChart.Show()
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.Error, True, Nothing)
        End Try
    End Sub

    Private Sub btnGraph_ButtonClick(sender As Object, e As MouseEventArgs) Handles btnGraph.ButtonClick
        ShowTableSizeGraph()
    End Sub

    Private Sub frmTableProperties_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Not Me.DesignMode Then
            Me._shadow = New DLCoreEngineCs.UI.Dropshadow(Me)
            With _shadow
                .ShadowBlur = 15
                .ShadowSpread = 1

                .ShadowColor = Color.FromArgb(150, Color.Black)
                _shadow.RefreshShadow(True)
            End With
        End If
    End Sub

    Private Sub frmTableProperties_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If _shadow IsNot Nothing Then
            _shadow.RefreshShadow(True)
        End If
    End Sub
End Class
