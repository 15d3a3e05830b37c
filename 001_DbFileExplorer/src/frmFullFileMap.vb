' Shows per-file database statistics in a grid, totals read and write throughput, and refreshes on
' demand or on a timer. ShowData fetches stats from sqlConn, drops unwanted columns, rebinds the
' table viewer, restores the earlier cell selection, then sums the per-second columns through
' calculateReadWriteSum into two labels. The timer is paused for each refresh and re-armed in
' Finally from the auto-refresh checkbox, so ticks never overlap a running load. sqlConn must be
' set by the caller; while it is Nothing, ShowData only toggles the UI.
Imports GalteZa
Imports GalteZa.Common
Imports GalteZaUC.UserControls

Public Class frmFullFileMap
	Dim dlc As New DLCommonFunctions

	Public Property sqlConn As SqlLib

	''' <summary>
	''' Passes straight through to Timer1.Interval, in milliseconds.
	''' </summary>
	Public Property timerInterval As Integer
		Get
			Return Timer1.Interval
		End Get
		Set(value As Integer)
			Timer1.Interval = value
		End Set
	End Property


	Sub ShowData()
		Dim selectedCellColumnIdx As Integer = 0
		Dim selectedCellRowIdx As Integer = 0

		Try
			btnRefresh.Enabled = False

			' Stopping the timer first keeps a tick from starting another ShowData while this one
			' is still loading.
			Timer1.Enabled = False
			PanelRefresh.Visible = True
			If sqlConn IsNot Nothing Then

				Dim dt = sqlConn.getFileStats(Nothing, True, chkShowOnlyIOActivity.Checked)

				' DataColumnCollection.Remove throws if a column is absent, which sends control to
				' the outer Catch before the grid is updated.
				With dt.Columns
					.Remove("growth")
					.Remove("is_percent_growth")
					.Remove("max_size_mb_desc")
					.Remove("max_size_mb")
					.Remove("data_space_id")
					.Remove("request_timestamp")
					.Remove("num_of_reads")
					.Remove("num_of_writes")
				End With
				'' Refresh Data in our DataGridView
				With DlTableViewer1.DataGridView1
					' The position is captured before ShowTable rebinds the grid, because
					' rebinding can lose the current selection.
					If .SelectedCells.Count > 0 Then
						selectedCellRowIdx = .SelectedCells(0).RowIndex
						selectedCellColumnIdx = .SelectedCells(0).ColumnIndex
					End If

					DlTableViewer1.ShowTable(dt)

					.Columns("file_id").Visible = False
					.Columns("file_guid").Visible = False
					.Columns("sample_ms").Visible = False

					.Columns("filegroup_name").DisplayIndex = 5

					.Columns("num_of_bytes_read_since_last_call").DisplayIndex = 1
					.Columns("num_of_bytes_write_since_last_call").DisplayIndex = 2
					.Columns("allocated_space_pr").DisplayIndex = 3

					Try
						' If the new data has fewer rows or columns, the saved index is out of
						' range and the exception is swallowed.
						.Item(selectedCellColumnIdx, selectedCellRowIdx).Selected = True
					Catch ex As Exception
						Console.WriteLine("oops or something")

					End Try


					Try
						Dim sum As Point = calculateReadWriteSum()
						' Point holds Integers, so dividing by 1024 rounds to a whole number; 3072
						' becomes 3.
						If sum.X > 0 Then sum.X = sum.X / 1024
						If sum.Y > 0 Then sum.Y = sum.Y / 1024
						lblReadPerSecond.Text = "Read: " + dlc.getBestSizeUnit(sum.X, 2) + "/s"
						lblWritePerSecond.Text = "Write: " + dlc.getBestSizeUnit(sum.Y, 2) + "/s"

					Catch ex As Exception
						ReportError(ex, "", DLLogger.LogSeverity_Enum.[Error], False, Nothing)
					End Try
				End With
			End If

		Catch ex As Exception
			ReportError(ex, "", DLLogger.LogSeverity_Enum.[Error], False, Nothing)
		Finally
			PanelRefresh.Visible = False
			Timer1.Enabled = chkAutoRefresh.Checked
			btnRefresh.Enabled = True
		End Try
	End Sub

	''' <summary>
	''' Sums every grid row into a Point, with X as the read total and Y as the write total. A
	''' non-numeric cell throws, which ShowData catches and reports.
	''' </summary>
	Function calculateReadWriteSum() As Point
		Dim retval = New Point
		Dim dgv1 As DLDataGridViewExtender = DlTableViewer1.DataGridView1

		retval.X = 0
		retval.Y = 0

		For i = 0 To dgv1.RowCount - 1
			retval.X += dgv1.Rows(i).Cells("avg_bytes_read_per_second").Value
			retval.Y += dgv1.Rows(i).Cells("avg_bytes_write_per_second").Value
		Next

		Return retval

	End Function

	Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
		ShowData()

	End Sub

	Private Sub chkAutoRefresh_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoRefresh.CheckedChanged
		Timer1.Enabled = chkAutoRefresh.Checked
	End Sub

	Private Sub frmFullFileMap_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
		' Stops the timer so no tick calls ShowData after the form is disposed.
		Timer1.Enabled = False

		Try
			DlTableViewer1 = Nothing
		Catch ex As Exception

		End Try

	End Sub

	Private Sub frmFullFileMap_Load(sender As Object, e As EventArgs) Handles Me.Load

	End Sub

	Sub New()

		' This call is required by the designer.
		InitializeComponent()

		' Upper bound 1 makes two entries, each matching a column by name.
		DlTableViewer1.ColumnColors = New DLTableViewer.StructColumnColor(1) {}
		With DlTableViewer1.ColumnColors(0)
			.ColumnName = "database_name"
			.Color = Color.LightYellow
		End With
		With DlTableViewer1.ColumnColors(1)
			.ColumnName = "physical_name"
			.Color = Color.LightCyan
		End With
		' A single MinMax rule spanning 0 to 100 with two colors is applied to allocated_space_pr.
		DlTableViewer1.ColumnValueColors = New DLTableViewer.StructColumnValueColor(0) {}
		With DlTableViewer1.ColumnValueColors(0)
			.ValueStyle = DLTableViewer.ValueStyleEnum.MinMax
			.Color1 = Color.GreenYellow
			.Color2 = Color.IndianRed
			.ColumnName = "allocated_space_pr"
			.MinValue = 0
			.MaxValue = 100
		End With
		' Add any initialization after the InitializeComponent() call.

	End Sub

	Private Sub DlTableViewer1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DlTableViewer1.CellFormatting
		' AndAlso compares the value only for the two byte-delta columns, so any nonzero delta is
		' highlighted.
		If (DlTableViewer1.DataGridView1.Columns(e.ColumnIndex).Name = "num_of_bytes_read_since_last_call" Or
			DlTableViewer1.DataGridView1.Columns(e.ColumnIndex).Name = "num_of_bytes_write_since_last_call") _
			AndAlso e.Value > 0 Then
			e.CellStyle.BackColor = Color.GreenYellow
			e.CellStyle.SelectionBackColor = Color.LawnGreen
		End If
	End Sub

	Private Sub btnRefresh_ButtonClick(sender As Object, e As MouseEventArgs) Handles btnRefresh.ButtonClick
		ShowData()
	End Sub
End Class
