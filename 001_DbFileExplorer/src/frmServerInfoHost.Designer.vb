<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmServerInfoHost
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim SqlLib3 As GalteZa.SqlLib = New GalteZa.SqlLib()
        Dim DLLogger4 As GalteZa.DLLogger = New GalteZa.DLLogger()
        Dim SQLLibConnectionSettings6 As GalteZa.SQLLibConnectionSettings = New GalteZa.SQLLibConnectionSettings()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmServerInfoHost))
        Me.UcServerInfo1 = New ucServerInfo()
        Me.DlWindowTitle2 = New DLWindowTitle()
        Me.SuspendLayout()
        '
        'UcServerInfo1
        '
        Me.UcServerInfo1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcServerInfo1.Cursor = System.Windows.Forms.Cursors.Default
        Me.UcServerInfo1.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UcServerInfo1.Location = New System.Drawing.Point(1, 34)
        Me.UcServerInfo1.logicalServerName = "My Server"
        Me.UcServerInfo1.Name = "UcServerInfo1"
        Me.UcServerInfo1.Size = New System.Drawing.Size(536, 385)
        SqlLib3.CacheConnections = False
        SqlLib3.CancelRequested = False
        SqlLib3.ConnectionString = ""
        SqlLib3.EnableSmartAzureSyntaxFilter = True
        SqlLib3.LastInsertStatement = Nothing
        DLLogger4.Default_Severity = CType(4, GalteZa.DLLogger.LogSeverity_Enum)
        DLLogger4.logfileMaxSizeK = 10240
        DLLogger4.logFilename = Nothing
        DLLogger4.LogToTableDBSettings = Nothing
        DLLogger4.LogType = GalteZa.DLLogger.LogType_Enum.FileOnly
        DLLogger4.RaiseListViewWriteEvent = False
        SqlLib3.LoggerObject = DLLogger4
        SQLLibConnectionSettings6.AsyncConnection = True
        SQLLibConnectionSettings6.Authentication_Type = GalteZa.SQLLibConnectionSettings.Authentication_Type_Enum.Sql_Authentication
        SQLLibConnectionSettings6.ConnectionTimeout = 10
        SQLLibConnectionSettings6.Database = "master"
        SQLLibConnectionSettings6.Encrypt = False
        SQLLibConnectionSettings6.IsDirty = False
        SQLLibConnectionSettings6.Password = ""
        SQLLibConnectionSettings6.QueryTimeout = 60
        SQLLibConnectionSettings6.Server_Address = Nothing
        SQLLibConnectionSettings6.Server_Protocol = GalteZa.SQLLibConnectionSettings.Server_Protocol_Enum.TCP_IP
        SQLLibConnectionSettings6.Server_Type = GalteZa.SQLLibConnectionSettings.Server_Type_Enum.DATABASE_ENGINE
        SQLLibConnectionSettings6.Use_Mars = False
        SQLLibConnectionSettings6.useDAC = False
        SQLLibConnectionSettings6.Username = ""
        SqlLib3.Settings = SQLLibConnectionSettings6
        SqlLib3.uuid = "88d990c0-77f2-4c49-b271-9646866f522a"
        Me.UcServerInfo1.sqlControl = SqlLib3
        Me.UcServerInfo1.TabIndex = 0
        '
        'DlWindowTitle2
        '
        Me.DlWindowTitle2.AlphaAnimation = True
        Me.DlWindowTitle2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DlWindowTitle2.AnchorInParentWindow = True
        Me.DlWindowTitle2.AntiAlias = False
        Me.DlWindowTitle2.BackColor = System.Drawing.Color.Transparent
        Me.DlWindowTitle2.ButtonsHighlightGradientHighColor = System.Drawing.Color.White
        Me.DlWindowTitle2.ButtonsHighlightGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.DlWindowTitle2.CloseButtonVisible = True
        Me.DlWindowTitle2.ControlsAlphaLevel = 222
        Me.DlWindowTitle2.Curve = 8
        Me.DlWindowTitle2.debugReset = True
        Me.DlWindowTitle2.DynamicIconSize = True
        Me.DlWindowTitle2.DynamicTitleSize = True
        Me.DlWindowTitle2.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlWindowTitle2.GradientHighColor = System.Drawing.Color.LightSteelBlue
        Me.DlWindowTitle2.GradientLowColor = System.Drawing.Color.Azure
        Me.DlWindowTitle2.Icon = CType(resources.GetObject("DlWindowTitle2.Icon"), System.Drawing.Icon)
        Me.DlWindowTitle2.IconMouseOver = Nothing
        Me.DlWindowTitle2.Icons3D = False
        Me.DlWindowTitle2.Image = CType(resources.GetObject("DlWindowTitle2.Image"), System.Drawing.Image)
        Me.DlWindowTitle2.IsDockingWindow = False
        Me.DlWindowTitle2.Location = New System.Drawing.Point(3, -1)
        Me.DlWindowTitle2.Margin = New System.Windows.Forms.Padding(0)
        Me.DlWindowTitle2.MaxButtonEnabled = True
        Me.DlWindowTitle2.MaxButtonVisible = True
        Me.DlWindowTitle2.MinButtonVisible = True
        Me.DlWindowTitle2.Moveable = True
        Me.DlWindowTitle2.Name = "DlWindowTitle2"
        Me.DlWindowTitle2.OverrideAutoEvent_Close = False
        Me.DlWindowTitle2.PanelAlphaLevel = 255
        Me.DlWindowTitle2.RenderMode = Ascend.Windows.Forms.RenderMode.MaterialFlat
        Me.DlWindowTitle2.ShadeButtonVisible = False
        Me.DlWindowTitle2.ShowBorder = False
        Me.DlWindowTitle2.Size = New System.Drawing.Size(535, 32)
        Me.DlWindowTitle2.TabIndex = 2
        Me.DlWindowTitle2.Title = "Server Information"
        Me.DlWindowTitle2.TitleFont = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlWindowTitle2.TitleForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.DlWindowTitle2.TopMostPreview = False
        Me.DlWindowTitle2.WindowMenu = Nothing
        Me.DlWindowTitle2.WindowMenuButtonVisible = False
        Me.DlWindowTitle2.WindowState = System.Windows.Forms.FormWindowState.Normal
        '
        'frmServerInfoHost
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(536, 414)
        Me.ControlBox = False
        Me.Controls.Add(Me.DlWindowTitle2)
        Me.Controls.Add(Me.UcServerInfo1)
        Me.Font = New System.Drawing.Font("Segoe UI Light", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MinimumSize = New System.Drawing.Size(16, 27)
        Me.Name = "frmServerInfoHost"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UcServerInfo1 As ucServerInfo
    Friend WithEvents DlWindowTitle2 As DLWindowTitle
End Class
