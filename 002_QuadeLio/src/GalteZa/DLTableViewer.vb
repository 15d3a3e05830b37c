Namespace GalteZa

    ''' <summary>
    ''' The grid DLTableViewer shows its rows in: a double-buffered DataGridView.
    ''' </summary>
    Public Class DLDataGridViewExtender
        Inherits DataGridView

        ''' <summary>
        ''' DoubleBuffered is protected on DataGridView, so only a subclass can switch it on. It
        ''' cuts flicker while the grid repaints during scrolling and recoloring.
        ''' </summary>
        Public Sub New()
            DoubleBuffered = True
        End Sub
    End Class

    ''' <summary>
    ''' A titled grid that shows a DataTable, or the result of SqlStatement run on SqlLibConnection.
    ''' ColumnColors paint whole columns; ColumnValueColors shade a numeric column from Color1 (at
    ''' MinValue) to Color2 (at MaxValue). The right-click menu filters the rows by the clicked value.
    ''' </summary>
    Public Class DLTableViewer
        Inherits UserControl

        ''' <summary>
        ''' One entry of ColumnColors: ShowTable paints the whole column named ColumnName with
        ''' Color, and skips names that the bound table lacks.
        ''' </summary>
        Public Structure StructColumnColor
            Public ColumnName As String
            Public Color As Color
        End Structure

        Public Enum ValueStyleEnum
            MinMax
        End Enum

        ''' <summary>
        ''' One entry of ColumnValueColors, read for each cell in DataGridView1_CellFormatting; an
        ''' entry whose MaxValue is not above MinValue never shades anything.
        ''' </summary>
        Public Structure StructColumnValueColor
            Public ValueStyle As ValueStyleEnum
            Public Color1 As Color
            Public Color2 As Color
            Public ColumnName As String
            Public MinValue As Double
            Public MaxValue As Double
        End Structure

        ''' <summary>
        ''' Raised for every grid cell after the value shading, so a handler sees the shaded style
        ''' and can still override it.
        ''' </summary>
        Public Event CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
        Public Event CloseButtonClick()

        ''' <summary>
        ''' The grid is read-only and allows no adding or deleting, so it shows no new-row line and
        ''' every clicked row index points to a data row.
        ''' </summary>
        Public WithEvents DataGridView1 As New DLDataGridViewExtender With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .ReadOnly = True}
        Private ReadOnly pTitle As New Panel With {.Dock = DockStyle.Top, .Height = 30}
        Private ReadOnly picIcon As New PictureBox With {.Dock = DockStyle.Left, .Width = 30, .SizeMode = PictureBoxSizeMode.CenterImage}
        Private ReadOnly lblTitle As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft, .Font = New Font("Segoe UI", 11)}
        Private WithEvents btnClose As New Button With {.Text = "X", .Dock = DockStyle.Right, .Width = 30, .FlatStyle = FlatStyle.Flat}
        Private WithEvents btnMax As New Button With {.Text = "[ ]", .Dock = DockStyle.Right, .Width = 30, .FlatStyle = FlatStyle.Flat}
        Private WithEvents btnMin As New Button With {.Text = "_", .Dock = DockStyle.Right, .Width = 30, .FlatStyle = FlatStyle.Flat}
        Private WithEvents mnuFilter As New ContextMenuStrip
        Private _icon As Icon
        ''' <summary>
        ''' Set by a right-click on a data cell and read by _filterByValue when the menu item is
        ''' chosen.
        ''' </summary>
        Private _clickedCell As DataGridViewCell

        Public Property SqlLibConnection As SqlLib
        Public Property SqlStatement As String
        Public Property ColumnColors As StructColumnColor()
        Public Property ColumnValueColors As StructColumnValueColor()
        Public Property AllowBuiltInContextMenu As Boolean = True
        ''' <summary>Whether the statement may be changed by the user; this viewer has no SQL box, so it is never changed here.</summary>
        Public Property AllowModifySQL As Boolean
        ''' <summary>
        ''' True raises CloseButtonClick and leaves the form open; False lets btnClose close the
        ''' parent form.
        ''' </summary>
        Public Property SendEventInsteadOfClosing As Boolean
        Public Property shadeButtonVisible As Boolean
        Public Property WR As Object

        Public Sub New()
            ' Docked controls are laid out from the last added to the first. So btnClose takes the
            ' far right, btnMax and btnMin follow leftward, picIcon takes the left and lblTitle
            ' fills what remains; the grid likewise fills the space under pTitle.
            pTitle.Controls.AddRange({lblTitle, picIcon, btnMin, btnMax, btnClose})
            Controls.Add(DataGridView1)
            Controls.Add(pTitle)
            mnuFilter.Items.Add("Filter by this value", Nothing, AddressOf _filterByValue)
            ' An empty filter string clears DefaultView.RowFilter, which shows all rows again.
            mnuFilter.Items.Add("Remove filter", Nothing, Sub() _setFilter(""))
        End Sub

        Public Property Title As String
            Get
                Return lblTitle.Text
            End Get
            Set(value As String)
                lblTitle.Text = value
            End Set
        End Property

        Public Property Icon As Icon
            Get
                Return _icon
            End Get
            Set(value As Icon)
                _icon = value
                ' The PictureBox gets a bitmap made from the icon, while _icon keeps the Icon
                ' itself for the getter; Nothing clears the picture.
                picIcon.Image = If(value Is Nothing, Nothing, value.ToBitmap)
            End Set
        End Property

        Public Property closeButtonVisible As Boolean
            Get
                Return btnClose.Visible
            End Get
            Set(value As Boolean)
                btnClose.Visible = value
            End Set
        End Property

        Public Property MaxButtonVisible As Boolean
            Get
                Return btnMax.Visible
            End Get
            Set(value As Boolean)
                btnMax.Visible = value
            End Set
        End Property

        Public Property MinButtonVisible As Boolean
            Get
                Return btnMin.Visible
            End Get
            Set(value As Boolean)
                btnMin.Visible = value
            End Set
        End Property

        Public Property DisplayBoldHeaders As Boolean
            Get
                Return DataGridView1.ColumnHeadersDefaultCellStyle.Font IsNot Nothing AndAlso DataGridView1.ColumnHeadersDefaultCellStyle.Font.Bold
            End Get
            Set(value As Boolean)
                ' The header font takes the family and size of the viewer's Font at the time of
                ' setting; a later Font change does not update it.
                DataGridView1.ColumnHeadersDefaultCellStyle.Font = New Font(Font, If(value, FontStyle.Bold, FontStyle.Regular))
            End Set
        End Property

        Public Property MultiSelect As Boolean
            Get
                Return DataGridView1.MultiSelect
            End Get
            Set(value As Boolean)
                DataGridView1.MultiSelect = value
            End Set
        End Property

        Public Property RowHeadersWidthSizeMode As DataGridViewRowHeadersWidthSizeMode
            Get
                Return DataGridView1.RowHeadersWidthSizeMode
            End Get
            Set(value As DataGridViewRowHeadersWidthSizeMode)
                DataGridView1.RowHeadersWidthSizeMode = value
            End Set
        End Property

        Public Property SelectionMode As DataGridViewSelectionMode
            Get
                Return DataGridView1.SelectionMode
            End Get
            Set(value As DataGridViewSelectionMode)
                DataGridView1.SelectionMode = value
            End Set
        End Property

        ''' <summary>Runs SqlStatement on SqlLibConnection (in the background with useAsync) and shows the rows.</summary>
        Public Sub ShowTable(ByVal useAsync As Boolean)
            Dim dt As DataTable
            If useAsync Then
                dt = SqlLibConnection.OpenDataTableAsync(SqlStatement, "")
            Else
                dt = SqlLibConnection.OpenDataTable(SqlStatement, "")
            End If
            ' A Nothing result with a recorded LastException is rethrown to the caller; a Nothing
            ' result without one is passed on and leaves the grid empty.
            If dt Is Nothing AndAlso SqlLibConnection.LastException IsNot Nothing Then Throw SqlLibConnection.LastException
            ShowTable(dt)
        End Sub

        Public Sub ShowTable(ByVal dt As DataTable)
            ' Binding first lets the grid generate its columns from the table, so the column
            ' colors below have columns to apply to; each call reapplies them.
            DataGridView1.DataSource = dt
            If ColumnColors Is Nothing Then Return
            For Each cc In ColumnColors
                ' The color is kept in the column's DefaultCellStyle, so it holds for every row
                ' shown; CellFormatting shading on the same column overrides it cell by cell.
                If cc.ColumnName IsNot Nothing AndAlso DataGridView1.Columns.Contains(cc.ColumnName) Then DataGridView1.Columns(cc.ColumnName).DefaultCellStyle.BackColor = cc.Color
            Next
        End Sub

        Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting
            If ColumnValueColors IsNot Nothing AndAlso e.ColumnIndex >= 0 Then
                Dim colName As String = DataGridView1.Columns(e.ColumnIndex).Name
                For Each cv In ColumnValueColors
                    ' Every matching entry is applied in turn, so when several entries name the
                    ' same column the last one wins; non-numeric and empty values keep their
                    ' normal color.
                    If cv.ColumnName = colName AndAlso e.Value IsNot Nothing AndAlso IsNumeric(e.Value) AndAlso cv.MaxValue > cv.MinValue Then
                        ' f is the value's place between MinValue and MaxValue, clamped to 0..1:
                        ' with MinValue 0 and MaxValue 100, a value of 25 gives 0.25, while -10
                        ' gives 0 and 150 gives 1.
                        Dim f As Double = Math.Min(1, Math.Max(0, (CDbl(e.Value) - cv.MinValue) / (cv.MaxValue - cv.MinValue)))
                        ' Each channel moves from Color1 toward Color2 by f: red (255,0,0) to
                        ' green (0,128,0) at f 0.25 gives (191,32,0), and alpha is always 255.
                        e.CellStyle.BackColor = Color.FromArgb(CInt(cv.Color1.R + (CInt(cv.Color2.R) - cv.Color1.R) * f), CInt(cv.Color1.G + (CInt(cv.Color2.G) - cv.Color1.G) * f), CInt(cv.Color1.B + (CInt(cv.Color2.B) - cv.Color1.B) * f))
                    End If
                Next
            End If
            RaiseEvent CellFormatting(sender, e)
        End Sub

        Private Sub DataGridView1_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDown
            ' The menu opens only on a right-click on a data cell, and only while
            ' AllowBuiltInContextMenu is True; header cells have index -1 and are skipped.
            If e.Button = MouseButtons.Right AndAlso AllowBuiltInContextMenu AndAlso e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                _clickedCell = DataGridView1(e.ColumnIndex, e.RowIndex)
                mnuFilter.Show(Cursor.Position)
            End If
        End Sub

        Private Sub _filterByValue(sender As Object, e As EventArgs)
            If _clickedCell Is Nothing Then Return
            ' DataPropertyName is the table column that the grid column is bound to, which is the
            ' name RowFilter needs.
            Dim col As String = DataGridView1.Columns(_clickedCell.ColumnIndex).DataPropertyName
            Dim v As Object = _clickedCell.Value
            ' Null and DBNull become "[col] IS NULL"; any other value is compared as text with its
            ' single quotes doubled, so a cell holding it's in column Note gives Convert([Note],
            ' 'System.String') = 'it''s'.
            _setFilter(If(v Is Nothing OrElse IsDBNull(v), "[" & col & "] IS NULL", "Convert([" & col & "], 'System.String') = '" & CStr(v).Replace("'", "''") & "'"))
        End Sub

        Private Sub _setFilter(filter As String)
            ' Filtering works only when the grid is bound straight to a DataTable, whose
            ' DefaultView the grid shows; any other DataSource leaves the call without effect.
            Dim dt = TryCast(DataGridView1.DataSource, DataTable)
            If dt IsNot Nothing Then dt.DefaultView.RowFilter = filter
        End Sub

        Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
            If SendEventInsteadOfClosing Then
                RaiseEvent CloseButtonClick()
            ElseIf ParentForm IsNot Nothing Then
                ParentForm.Close()
            End If
        End Sub

        Private Sub btnMax_Click(sender As Object, e As EventArgs) Handles btnMax.Click
            If ParentForm IsNot Nothing Then ParentForm.WindowState = If(ParentForm.WindowState = FormWindowState.Maximized, FormWindowState.Normal, FormWindowState.Maximized)
        End Sub

        Private Sub btnMin_Click(sender As Object, e As EventArgs) Handles btnMin.Click
            If ParentForm IsNot Nothing Then ParentForm.WindowState = FormWindowState.Minimized
        End Sub

    End Class

End Namespace
