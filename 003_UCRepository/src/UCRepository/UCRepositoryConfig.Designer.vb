Namespace UCRepository
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class UCRepositoryConfig
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SqlConnectionSettings1 As GalteZa.SQLLibConnectionSettings = New GalteZa.SQLLibConnectionSettings()
        Dim DLLogger2 As GalteZa.DLLogger = New GalteZa.DLLogger()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblLastConnectionAttemptStatus = New System.Windows.Forms.Label()
        Me.btnCancel = New DLAlphaButton()
        Me.btnSave = New DLAlphaButton()
        Me.DlWindowTitle1 = New DLWindowTitle()
        Me.DlsqlAuthDialog1 = New DLSQLAuthDialog()
        Me.btnCreateRepository = New DLAlphaButton()
        Me.chkInstantGroups = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(170, 260)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Last status:"
        '
        'lblLastConnectionAttemptStatus
        '
        Me.lblLastConnectionAttemptStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblLastConnectionAttemptStatus.AutoSize = True
        Me.lblLastConnectionAttemptStatus.Location = New System.Drawing.Point(240, 260)
        Me.lblLastConnectionAttemptStatus.Name = "lblLastConnectionAttemptStatus"
        Me.lblLastConnectionAttemptStatus.Size = New System.Drawing.Size(26, 13)
        Me.lblLastConnectionAttemptStatus.TabIndex = 8
        Me.lblLastConnectionAttemptStatus.Text = "N/A"
        '
        'btnCancel
        '
        Me.btnCancel.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnCancel.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnCancel.AlphaMax = 255
        Me.btnCancel.AlphaMin = 100
        Me.btnCancel.AlphaToolTip = ""
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.Color.Transparent
        Me.btnCancel.BorderColor = New Ascend.BorderColor(CType(System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color))
        Me.btnCancel.ButtonBorder = New Ascend.Border(CType(1, Short))
        Me.btnCancel.ButtonFont = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ButtonForeColor = System.Drawing.Color.Black
        Me.btnCancel.Caption = "Cancel"
        Me.btnCancel.CornerRadius = New Ascend.CornerRadius(CType(8, Short))
        Me.btnCancel.debugReset = True
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnCancel.dynamicFontSize = False
        Me.btnCancel.EnterActsLikeLeftClick = True
        Me.btnCancel.FlashAlphaAnimation = False
        Me.btnCancel.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.GradientHighColor = System.Drawing.Color.White
        Me.btnCancel.GradientLowColor = System.Drawing.SystemColors.ControlDark
        Me.btnCancel.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnCancel.HighColorLumiance = CType(1.4!, Single)
        Me.btnCancel.HighlightBorder = False
        Me.btnCancel.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnCancel.HighlightGradientLowColor = System.Drawing.Color.DodgerBlue
        Me.btnCancel.Image = Nothing
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancel.IsAlphaAnimationEnabled = True
        Me.btnCancel.IsColorAnimationEnabled = True
        Me.btnCancel.Location = New System.Drawing.Point(352, 378)
        Me.btnCancel.LowColorLuminance = CType(1.3!, Single)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RenderMode = Ascend.Windows.Forms.RenderMode.System
        Me.btnCancel.ShowBorderOnHighlight = False
        Me.btnCancel.Size = New System.Drawing.Size(108, 35)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSave
        '
        Me.btnSave.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnSave.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnSave.AlphaMax = 255
        Me.btnSave.AlphaMin = 100
        Me.btnSave.AlphaToolTip = "Save repository data and close"
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.BackColor = System.Drawing.Color.Transparent
        Me.btnSave.BorderColor = New Ascend.BorderColor(CType(System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color))
        Me.btnSave.ButtonBorder = New Ascend.Border(CType(1, Short))
        Me.btnSave.ButtonFont = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.ButtonForeColor = System.Drawing.Color.Black
        Me.btnSave.Caption = "&Save"
        Me.btnSave.CornerRadius = New Ascend.CornerRadius(CType(8, Short))
        Me.btnSave.debugReset = True
        Me.btnSave.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnSave.dynamicFontSize = False
        Me.btnSave.EnterActsLikeLeftClick = True
        Me.btnSave.FlashAlphaAnimation = False
        Me.btnSave.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.GradientHighColor = System.Drawing.Color.White
        Me.btnSave.GradientLowColor = System.Drawing.SystemColors.ControlDark
        Me.btnSave.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnSave.HighColorLumiance = CType(1.3!, Single)
        Me.btnSave.HighlightBorder = False
        Me.btnSave.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnSave.HighlightGradientLowColor = System.Drawing.Color.DodgerBlue
        Me.btnSave.Image = Nothing
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSave.IsAlphaAnimationEnabled = True
        Me.btnSave.IsColorAnimationEnabled = True
        Me.btnSave.Location = New System.Drawing.Point(237, 378)
        Me.btnSave.LowColorLuminance = CType(1.3!, Single)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.RenderMode = Ascend.Windows.Forms.RenderMode.System
        Me.btnSave.ShowBorderOnHighlight = False
        Me.btnSave.Size = New System.Drawing.Size(111, 35)
        Me.btnSave.TabIndex = 5
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DlWindowTitle1
        '
        Me.DlWindowTitle1.AlphaAnimation = False
        Me.DlWindowTitle1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DlWindowTitle1.AnchorInParentWindow = True
        Me.DlWindowTitle1.BackColor = System.Drawing.Color.Transparent
        Me.DlWindowTitle1.CloseButtonVisible = False
        Me.DlWindowTitle1.ControlsAlphaLevel = CType(255, Short)
        Me.DlWindowTitle1.Curve = CType(8, Short)
        Me.DlWindowTitle1.DynamicIconSize = False
        Me.DlWindowTitle1.DynamicTitleSize = False
        Me.DlWindowTitle1.ExportIconToParentForm = False
        Me.DlWindowTitle1.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlWindowTitle1.GradientHighColor = System.Drawing.Color.GreenYellow
        Me.DlWindowTitle1.GradientLowColor = System.Drawing.SystemColors.Control
        Me.DlWindowTitle1.Icon = Nothing
        Me.DlWindowTitle1.IconAutoBlackAndWhite = False
        Me.DlWindowTitle1.IconMouseOver = Nothing
        Me.DlWindowTitle1.Icons3D = False
        Me.DlWindowTitle1.Image = Nothing
        Me.DlWindowTitle1.InheritParentTitle = False
        Me.DlWindowTitle1.IsDockingWindow = False
        Me.DlWindowTitle1.Location = New System.Drawing.Point(7, 3)
        Me.DlWindowTitle1.MaxButtonEnabled = False
        Me.DlWindowTitle1.MaxButtonVisible = False
        Me.DlWindowTitle1.MinButtonVisible = False
        Me.DlWindowTitle1.Moveable = False
        Me.DlWindowTitle1.Name = "DlWindowTitle1"
        Me.DlWindowTitle1.OverrideAutoEvent_Close = False
        Me.DlWindowTitle1.PanelAlphaLevel = CType(255, Short)
        Me.DlWindowTitle1.RenderMode = Ascend.Windows.Forms.RenderMode.Office2007
        Me.DlWindowTitle1.ShadeButtonVisible = False
        Me.DlWindowTitle1.ShowBorder = False
        Me.DlWindowTitle1.Size = New System.Drawing.Size(456, 42)
        Me.DlWindowTitle1.TabIndex = 4
        Me.DlWindowTitle1.Title = "Setup a connection to the Database the Repository resides -OR- Create a new one"
        Me.DlWindowTitle1.TitleFont = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlWindowTitle1.TitleForeColor = System.Drawing.Color.DarkBlue
        Me.DlWindowTitle1.TopMostPreview = False
        Me.DlWindowTitle1.WindowMenu = Nothing
        Me.DlWindowTitle1.WindowMenuButtonVisible = False
        Me.DlWindowTitle1.WindowState = System.Windows.Forms.FormWindowState.Normal
        '
        'DlsqlAuthDialog1
        '
        Me.DlsqlAuthDialog1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DlsqlAuthDialog1.BackColor = System.Drawing.Color.Transparent
        SqlConnectionSettings1.AsyncConnection = True
        SqlConnectionSettings1.Authentication_Type = GalteZa.SQLLibConnectionSettings.Authentication_Type_Enum.Authentication_Type_Windows
        SqlConnectionSettings1.ConnectionTimeout = 10
        SqlConnectionSettings1.Database = "master"
        SqlConnectionSettings1.Encrypt = False
        SqlConnectionSettings1.IsDirty = True
        SqlConnectionSettings1.Password = ""
        SqlConnectionSettings1.QueryTimeout = 60
        SqlConnectionSettings1.Server_Address = Nothing
        SqlConnectionSettings1.Server_Protocol = GalteZa.SQLLibConnectionSettings.Server_Protocol_Enum.adProtocolDefault
        SqlConnectionSettings1.Server_Type = GalteZa.SQLLibConnectionSettings.Server_Type_Enum.Server_Type_SQLServer
        SqlConnectionSettings1.Use_Mars = False
        SqlConnectionSettings1.useDAC = False
        SqlConnectionSettings1.Username = ""
        Me.DlsqlAuthDialog1.ConnectionSettings = SqlConnectionSettings1
        Me.DlsqlAuthDialog1.DatabaseLabelValue = "&Database:"
        Me.DlsqlAuthDialog1.DatabaseSelectionEnabled = False
        Me.DlsqlAuthDialog1.defaultDatabase = Nothing
        Me.DlsqlAuthDialog1.DialogType = DLSQLAuthDialog.DialogTypeEnum.DialogType_SQLServer
        Me.DlsqlAuthDialog1.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlsqlAuthDialog1.Location = New System.Drawing.Point(10, 43)
        DLLogger2.Default_Severity = GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Information
        DLLogger2.logfileMaxSizeK = CType(10240, Long)
        DLLogger2.logFilename = Nothing
        DLLogger2.LogToTableDBSettings = Nothing
        DLLogger2.LogType = GalteZa.DLLogger.LogDataType_Enum.LogNULL
        DLLogger2.RaiseListViewWriteEvent = False
        Me.DlsqlAuthDialog1.LoggerObject = DLLogger2
        Me.DlsqlAuthDialog1.Name = "DlsqlAuthDialog1"
        Me.DlsqlAuthDialog1.ServerBrowserEnabled = True
        Me.DlsqlAuthDialog1.ShowServerType = False
        Me.DlsqlAuthDialog1.ShowTestConnection = True
        Me.DlsqlAuthDialog1.showTestConnectionResultLabel = True
        Me.DlsqlAuthDialog1.Size = New System.Drawing.Size(458, 244)
        Me.DlsqlAuthDialog1.TabIndex = 0
        '
        'btnCreateRepository
        '
        Me.btnCreateRepository.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnCreateRepository.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnCreateRepository.AlphaMax = 255
        Me.btnCreateRepository.AlphaMin = 200
        Me.btnCreateRepository.AlphaToolTip = Nothing
        Me.btnCreateRepository.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCreateRepository.BackColor = System.Drawing.Color.Transparent
        Me.btnCreateRepository.BorderColor = New Ascend.BorderColor(CType(System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color))
        Me.btnCreateRepository.ButtonBorder = New Ascend.Border(CType(1, Short))
        Me.btnCreateRepository.ButtonFont = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCreateRepository.ButtonForeColor = System.Drawing.Color.Black
        Me.btnCreateRepository.Caption = "Create/Update Repository on selected server"
        Me.btnCreateRepository.CornerRadius = New Ascend.CornerRadius(CType(8, Short))
        Me.btnCreateRepository.debugReset = True
        Me.btnCreateRepository.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnCreateRepository.dynamicFontSize = False
        Me.btnCreateRepository.EnterActsLikeLeftClick = True
        Me.btnCreateRepository.FlashAlphaAnimation = False
        Me.btnCreateRepository.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCreateRepository.GradientHighColor = System.Drawing.Color.White
        Me.btnCreateRepository.GradientLowColor = System.Drawing.Color.DeepSkyBlue
        Me.btnCreateRepository.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnCreateRepository.HighColorLumiance = CType(1.4!, Single)
        Me.btnCreateRepository.HighlightBorder = False
        Me.btnCreateRepository.HighlightGradientHighColor = System.Drawing.Color.PaleTurquoise
        Me.btnCreateRepository.HighlightGradientLowColor = System.Drawing.Color.DodgerBlue
        Me.btnCreateRepository.Image = Nothing
        Me.btnCreateRepository.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCreateRepository.IsAlphaAnimationEnabled = True
        Me.btnCreateRepository.IsColorAnimationEnabled = True
        Me.btnCreateRepository.Location = New System.Drawing.Point(10, 294)
        Me.btnCreateRepository.LowColorLuminance = CType(1.0!, Single)
        Me.btnCreateRepository.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnCreateRepository.Name = "btnCreateRepository"
        Me.btnCreateRepository.RenderMode = Ascend.Windows.Forms.RenderMode.System
        Me.btnCreateRepository.ShowBorderOnHighlight = False
        Me.btnCreateRepository.Size = New System.Drawing.Size(453, 41)
        Me.btnCreateRepository.TabIndex = 9
        Me.btnCreateRepository.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkInstantGroups
        '
        Me.chkInstantGroups.AutoSize = True
        Me.chkInstantGroups.Checked = True
        Me.chkInstantGroups.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkInstantGroups.Location = New System.Drawing.Point(10, 342)
        Me.chkInstantGroups.Name = "chkInstantGroups"
        Me.chkInstantGroups.Size = New System.Drawing.Size(169, 17)
        Me.chkInstantGroups.TabIndex = 10
        Me.chkInstantGroups.Text = "Enable Instant-Group mode"
        Me.ToolTip1.SetToolTip(Me.chkInstantGroups, "Instant grouping mode creates an automatic group with various server categorizatio" &
        "n, such as online/offline, version etc...")
        Me.chkInstantGroups.UseVisualStyleBackColor = True
        '
        'UCRepositoryConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkInstantGroups)
        Me.Controls.Add(Me.lblLastConnectionAttemptStatus)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCreateRepository)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.DlWindowTitle1)
        Me.Controls.Add(Me.DlsqlAuthDialog1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "UCRepositoryConfig"
        Me.Size = New System.Drawing.Size(471, 423)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DlsqlAuthDialog1 As DLSQLAuthDialog
    Friend WithEvents DlWindowTitle1 As DLWindowTitle
    Friend WithEvents btnSave As DLAlphaButton
    Friend WithEvents btnCancel As DLAlphaButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblLastConnectionAttemptStatus As System.Windows.Forms.Label
    Friend WithEvents btnCreateRepository As DLAlphaButton
    Friend WithEvents chkInstantGroups As CheckBox
    Friend WithEvents ToolTip1 As ToolTip
End Class
End Namespace
