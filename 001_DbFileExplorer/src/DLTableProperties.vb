''' <summary>
''' A table's rows, sizes, filegroup and dates, its columns and its indexes, read from the current
''' database of sqlLibControl.
''' </summary>
Public Class DLTableProperties
    Inherits DLPropertiesView

    ''' <summary>
    ''' An unknown name makes OBJECT_ID return NULL, so each section shows its title with no rows.
    ''' </summary>
    Public Property TableName As String = ""

    ''' <summary>
    ''' Only shows or hides the header; LoadData sets its text either way.
    ''' </summary>
    Public Property IncludeWindowHeader As Boolean
        Get
            Return lblHeader.Visible
        End Get
        Set(value As Boolean)
            lblHeader.Visible = value
        End Set
    End Property

    Public Sub LoadData()
        Try
            lvProperties.Items.Clear()
            lvProperties.Groups.Clear()
            lblHeader.Text = TableName
            Dim p As New Dictionary(Of String, Object) From {{"@table", TableName}}
            ' Row counts sum only heap (0) or clustered (1) partitions, leaving out nonclustered
            ' index copies; pages are 8 KB, so 100 pages give 800 KB.
            AddSection("Table", "SELECT s.name + '.' + t.name AS table_name, " &
                "(SELECT SUM(p.rows) FROM sys.partitions p WHERE p.object_id = t.object_id AND p.index_id IN (0, 1)) AS row_count, " &
                "(SELECT SUM(a.total_pages) * 8 FROM sys.partitions p JOIN sys.allocation_units a ON a.container_id = p.partition_id WHERE p.object_id = t.object_id) AS total_size_kb, " &
                "(SELECT SUM(a.used_pages) * 8 FROM sys.partitions p JOIN sys.allocation_units a ON a.container_id = p.partition_id WHERE p.object_id = t.object_id) AS used_size_kb, " &
                "(SELECT ds.name FROM sys.indexes i JOIN sys.data_spaces ds ON ds.data_space_id = i.data_space_id WHERE i.object_id = t.object_id AND i.index_id IN (0, 1)) AS filegroup, " &
                "t.create_date, t.modify_date FROM sys.tables t JOIN sys.schemas s ON s.schema_id = t.schema_id WHERE t.object_id = OBJECT_ID(@table)", p, True)
            ' Property holds the column name and Value the rest, e.g. "data_type: int, max_length:
            ' 4, is_nullable: False".
            AddSection("Columns", "SELECT c.name AS column_name, ty.name AS data_type, c.max_length, c.is_nullable FROM sys.columns c JOIN sys.types ty ON ty.user_type_id = c.user_type_id WHERE c.object_id = OBJECT_ID(@table) ORDER BY c.column_id", p, False)
            ' index_id 0 is the heap entry, left out since it is not an index.
            AddSection("Indexes", "SELECT i.name AS index_name, i.type_desc, i.is_primary_key, i.is_unique FROM sys.indexes i WHERE i.object_id = OBJECT_ID(@table) AND i.index_id > 0 ORDER BY i.index_id", p, False)
        Catch ex As Exception
            ' Sections added before a failure stay in the list; the table name goes with the log
            ' entry.
            ReportError(ex, "DLTableProperties.LoadData", DLLogger.LogSeverity_Enum.Error, False, TableName)
        End Try
    End Sub

End Class
