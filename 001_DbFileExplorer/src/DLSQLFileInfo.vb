' Displays the properties and live I/O rates of one SQL Server database file inside a user control
' that has a title bar. Setting DatabaseName or LogicalFileName calls InitIfValidated, and so does
' every tick of Timer1. InitIfValidated calls displayRealtimeData only when sqlLibControl and the
' logical file name are both set. displayRealtimeData reads the first row returned by getFileStats
' and fills the labels, keeping the peak read and write rates across refreshes.
Imports GalteZa

Public Class DLSQLFileInfo
    Private _LogicalFileName As String = ""
    Private dlc As New GalteZa.Common.DLCommonFunctions
    Public Property sqlLibControl As SqlLib

    ''' <summary>
    ''' The database name is stored in sqlLibControl's settings, so with no sqlLibControl the getter
    ''' returns "" and the setter does nothing.
    ''' </summary>
    Public Property DatabaseName As String
        Get
            If sqlLibControl IsNot Nothing Then
                Return sqlLibControl.Settings.Database
            End If
            Return ""
        End Get
        Set(value As String)
            If sqlLibControl IsNot Nothing Then
                sqlLibControl.Settings.Database = value
                InitIfValidated()
            End If
        End Set
    End Property

    Public Property LogicalFileName As String
        Get
            Return _LogicalFileName
        End Get
        Set(value As String)
            _LogicalFileName = value
            ' An empty name leaves the previous title in place.
            If value <> "" Then DlWindowTitle1.Title = "SQL File Properties - " & value
            InitIfValidated()
        End Set
    End Property
    Private Sub InitIfValidated()
        ' Both checks are needed because getFileStats looks up the file by its logical name on the
        ' SQL connection.
        If sqlLibControl IsNot Nothing And _LogicalFileName <> "" Then
            displayRealtimeData()
        End If
    End Sub


    Private Sub displayRealtimeData()
        Try
            If sqlLibControl IsNot Nothing Then
                Dim dt = sqlLibControl.getFileStats(LogicalFileName, False, False)
                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                    Dim r = dt.Rows(0)
                    lblDatabase.Text = CStr(r("database_name"))
                    lblLogicalName.Text = LogicalFileName
                    lblPhysicalLocation.Text = CStr(r("physical_name"))
                    ' A maximum of zero or below is shown as "Unlimited".
                    If r("max_size_mb") > 0 Then
                        ' The size in MB is multiplied by 1024 before formatting, so 5 MB becomes
                        ' 5120.
                        lblSizeMaximum.Text = dlc.getBestSizeUnit(CDbl(r("max_size_mb") * 1024), 2)
                    Else
                        lblSizeMaximum.Text = "Unlimited"
                    End If
                    ' Only the first matching row is used.
                    lblFileGrowth.Text = CStr(r("growth_desc"))
                    If Not IsDBNull(r("filegroup_name")) Then
                        lblFilegroup.Text = CStr(r("filegroup_name"))
                    Else
                        lblFilegroup.Text = "N/A"
                    End If
                    lblSizeTotal.Text = dlc.getBestSizeUnit(CDbl(r("file_size_mb") * 1024), 2)
                    lblSizeAllocated.Text = dlc.getBestSizeUnit(CDbl(r("allocated_space_mb") * 1024), 2)
                    lblSizeFree.Text = dlc.getBestSizeUnit(CDbl(r("free_space_mb") * 1024), 2)
                    ' The percentage goes straight into the progress bar.
                    pbAllocated.Value = CInt(r("allocated_space_pr"))
                    ' these are real-time also. 
                    If lblRealtimeReadMax.Text = "" Then lblRealtimeReadMax.Text = CStr(0)
                    ' Empty maximum labels are set to "0" so that CDbl can read them in the
                    ' comparisons below.
                    If lblRealtimeWriteMax.Text = "" Then lblRealtimeWriteMax.Text = CStr(0)

                    ' A failure here is logged only as a warning, and the size labels filled above
                    ' are kept.
                    Try
                        ' 	avg_bytes_read_per_second	bigint	Yes			((0))	
                        ' 	avg_bytes_write_per_second	bigint	Yes			((0))	
                        lblRealtimeRead.Text = CStr(Math.Round(r("avg_bytes_read_per_second") / 1024, 3))
                        ' The Max label holds the highest rate seen so far. For example, 3072
                        ' bytes/s shows as 3, and it replaces a stored maximum of 2.5.
                        If r("avg_bytes_read_per_second") / 1024 > CDbl(lblRealtimeReadMax.Text) Then
                            lblRealtimeReadMax.Text = CStr(Math.Round(r("avg_bytes_read_per_second") / 1024, 3))
                        End If
                        lblRealtimeWrite.Text = CStr(Math.Round(r("avg_bytes_write_per_second") / 1024, 3))
                        If r("avg_bytes_write_per_second") / 1024 > CDbl(lblRealtimeWriteMax.Text) Then
                            lblRealtimeWriteMax.Text = CStr(Math.Round(r("avg_bytes_write_per_second") / 1024, 3))
                        End If
                    Catch ex As Exception
                        ReportError(ex, "", GalteZa.DLLogger.LogSeverity_Enum.Warning, False, Nothing)
                    End Try
                    r = Nothing
                End If
            End If
        Catch ex As Exception
            ReportError(ex, "displayRealtimeData", GalteZa.DLLogger.LogSeverity_Enum.Error, False, Nothing)
        End Try
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Turning the timer off and on again restarts its interval only after a refresh has
        ' finished.
        Timer1.Enabled = False
        InitIfValidated()
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Pressing Escape on the control or its title bar closes the hosting form.
    ''' </summary>
    Private Sub DLSQLFileInfo_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown, DlWindowTitle1.KeyDown
        If e.KeyCode = Keys.Escape AndAlso
                Me.ParentForm IsNot Nothing Then
            Me.ParentForm.Close()
            Exit Sub
        End If
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
