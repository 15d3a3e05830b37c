''' <summary>
''' The current database of sqlLibControl: its state, recovery model, compatibility level and creation date, and its
''' files with their sizes and state.
''' </summary>
Public Class DLDatabaseProperties
    Inherits DLPropertiesView

    Public Sub LoadData()
        Try
            lvProperties.Items.Clear()
            lvProperties.Groups.Clear()
            If sqlLibControl Is Nothing Then Return
            lblHeader.Text = sqlLibControl.Settings.Database
            Dim p As New Dictionary(Of String, Object) From {{"@db", sqlLibControl.Settings.Database}}
            AddSection("Database", "SELECT d.name AS database_name, d.state_desc AS state, d.recovery_model_desc AS recovery_model, d.compatibility_level, d.create_date FROM sys.databases d WHERE d.name = @db", p, True)
            AddSection("Files", "SELECT f.name AS logical_name, f.type_desc, f.physical_name, CAST(f.size AS bigint) * 8 / 1024 AS size_mb, f.state_desc AS state FROM sys.master_files f WHERE f.database_id = DB_ID(@db) ORDER BY f.file_id", p, False)
        Catch ex As Exception
            ReportError(ex, "DLDatabaseProperties.LoadData", DLLogger.LogSeverity_Enum.Error, False, Nothing)
        End Try
    End Sub

End Class
