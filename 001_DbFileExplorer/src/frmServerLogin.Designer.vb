<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmServerLogin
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmServerLogin))
        Dim SQLLibConnectionSettings1 As GalteZa.SQLLibConnectionSettings = New GalteZa.SQLLibConnectionSettings()
        Dim DLLogger1 As GalteZa.DLLogger = New GalteZa.DLLogger()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.bgBetaChecker = New System.ComponentModel.BackgroundWorker()
        Me.btnLoadFromRepository = New System.Windows.Forms.Button()
        Me.lblBetaExpiredMessage = New System.Windows.Forms.Label()
        Me.TimerFlashHelpDelay = New System.Windows.Forms.Timer(Me.components)
        Me.btnAbout = New DLAlphaButton()
        Me.btnHelp = New DLAlphaButton()
        Me.DlsqlAuthDialog1 = New DLSQLAuthDialog()
        Me.SuspendLayout()
        '
        'btnConnect
        '
        Me.btnConnect.Font = New System.Drawing.Font("Segoe UI Light", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConnect.Location = New System.Drawing.Point(17, 379)
        Me.btnConnect.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(178, 41)
        Me.btnConnect.TabIndex = 1
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Segoe UI Light", 12.0!)
        Me.btnCancel.Location = New System.Drawing.Point(414, 379)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(190, 41)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnLoadFromRepository
        '
        Me.btnLoadFromRepository.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLoadFromRepository.Font = New System.Drawing.Font("Segoe UI Light", 16.0!)
        Me.btnLoadFromRepository.Image = My.Resources.Resources.Database_Add_32_Group
        Me.btnLoadFromRepository.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLoadFromRepository.Location = New System.Drawing.Point(8, 5)
        Me.btnLoadFromRepository.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnLoadFromRepository.Name = "btnLoadFromRepository"
        Me.btnLoadFromRepository.Size = New System.Drawing.Size(476, 66)
        Me.btnLoadFromRepository.TabIndex = 3
        Me.btnLoadFromRepository.Text = "Choose a Server from your Shared &Repository"
        Me.btnLoadFromRepository.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLoadFromRepository.UseVisualStyleBackColor = True
        '
        'lblBetaExpiredMessage
        '
        Me.lblBetaExpiredMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBetaExpiredMessage.Font = New System.Drawing.Font("Segoe UI Light", 12.75!)
        Me.lblBetaExpiredMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblBetaExpiredMessage.Location = New System.Drawing.Point(14, 321)
        Me.lblBetaExpiredMessage.Name = "lblBetaExpiredMessage"
        Me.lblBetaExpiredMessage.Size = New System.Drawing.Size(590, 53)
        Me.lblBetaExpiredMessage.TabIndex = 6
        Me.lblBetaExpiredMessage.Text = "Note: This beta version will be expired soon. Please upgrade to the latest version" &
    " by clicking ""About"" or visiting our homepage."
        Me.lblBetaExpiredMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblBetaExpiredMessage.Visible = False
        '
        'TimerFlashHelpDelay
        '
        Me.TimerFlashHelpDelay.Interval = 10000
        '
        'btnAbout
        '
        Me.btnAbout.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnAbout.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnAbout.ActiveOnClick = False
        Me.btnAbout.AlphaMax = CType(255, Byte)
        Me.btnAbout.AlphaMin = CType(200, Byte)
        Me.btnAbout.AlphaToolTip = "About"
        Me.btnAbout.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAbout.AntiAlias = False
        Me.btnAbout.BackColor = System.Drawing.Color.Transparent
        Me.btnAbout.BorderColor = New Ascend.BorderColor(System.Drawing.Color.DarkGray)
        Me.btnAbout.ButtonBorder = New Ascend.Border(0, 1, 1, 1)
        Me.btnAbout.ButtonFont = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbout.ButtonForeColor = System.Drawing.Color.Black
        Me.btnAbout.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnAbout.Caption = ""
        Me.btnAbout.CornerRadius = New Ascend.CornerRadius(0, 8, 0, 8)
        Me.btnAbout.debugReset = True
        Me.btnAbout.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnAbout.dynamicFontSize = False
        Me.btnAbout.EnterActsLikeLeftClick = True
        Me.btnAbout.Font = New System.Drawing.Font("Segoe UI Light", 10.0!)
        Me.btnAbout.GradientHighColor = System.Drawing.Color.White
        Me.btnAbout.GradientLowColor = System.Drawing.Color.DarkGray
        Me.btnAbout.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnAbout.HighColorLumiance = 1.4!
        Me.btnAbout.HighlightBorder = False
        Me.btnAbout.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnAbout.HighlightGradientLowColor = System.Drawing.Color.Silver
        Me.btnAbout.Image = CType(resources.GetObject("btnAbout.Image"), System.Drawing.Image)
        Me.btnAbout.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnAbout.ImageHighlight = CType(resources.GetObject("btnAbout.ImageHighlight"), System.Drawing.Image)
        Me.btnAbout.ImageMakeHighlightBlue = True
        Me.btnAbout.ImageMakeHighlightBright = False
        Me.btnAbout.ImageMakeHighlightGreen = True
        Me.btnAbout.ImageMakeHighlightRed = False
        Me.btnAbout.ImageMakeHighlightYellow = False
        Me.btnAbout.IsDynamicAnimationStep = True
        Me.btnAbout.IsImageAnimationEnabled = True
        Me.btnAbout.Location = New System.Drawing.Point(558, 5)
        Me.btnAbout.LowColorLuminance = 1.3!
        Me.btnAbout.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.RenderMode = Ascend.Windows.Forms.RenderMode.SystemAware
        Me.btnAbout.ShowBorderOnHighlight = False
        Me.btnAbout.Size = New System.Drawing.Size(57, 66)
        Me.btnAbout.TabIndex = 5
        Me.btnAbout.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnHelp
        '
        Me.btnHelp.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnHelp.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnHelp.ActiveOnClick = False
        Me.btnHelp.AlphaMax = CType(255, Byte)
        Me.btnHelp.AlphaMin = CType(200, Byte)
        Me.btnHelp.AlphaToolTip = "Quick Help"
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.AntiAlias = False
        Me.btnHelp.BackColor = System.Drawing.Color.Transparent
        Me.btnHelp.BorderColor = New Ascend.BorderColor(System.Drawing.Color.DarkGray)
        Me.btnHelp.ButtonBorder = New Ascend.Border(1, 1, 0, 1)
        Me.btnHelp.ButtonFont = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.ButtonForeColor = System.Drawing.Color.Black
        Me.btnHelp.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnHelp.Caption = ""
        Me.btnHelp.CornerRadius = New Ascend.CornerRadius(8, 0, 8, 0)
        Me.btnHelp.debugReset = True
        Me.btnHelp.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnHelp.dynamicFontSize = False
        Me.btnHelp.EnterActsLikeLeftClick = True
        Me.btnHelp.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.GradientHighColor = System.Drawing.Color.White
        Me.btnHelp.GradientLowColor = System.Drawing.Color.DarkGray
        Me.btnHelp.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnHelp.HighColorLumiance = 1.4!
        Me.btnHelp.HighlightBorder = False
        Me.btnHelp.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnHelp.HighlightGradientLowColor = System.Drawing.Color.Silver
        Me.btnHelp.Image = CType(resources.GetObject("btnHelp.Image"), System.Drawing.Image)
        Me.btnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnHelp.ImageHighlight = CType(resources.GetObject("btnHelp.ImageHighlight"), System.Drawing.Image)
        Me.btnHelp.ImageMakeHighlightBlue = False
        Me.btnHelp.ImageMakeHighlightBright = False
        Me.btnHelp.ImageMakeHighlightGreen = False
        Me.btnHelp.ImageMakeHighlightRed = False
        Me.btnHelp.ImageMakeHighlightYellow = False
        Me.btnHelp.IsDynamicAnimationStep = True
        Me.btnHelp.IsImageAnimationEnabled = True
        Me.btnHelp.Location = New System.Drawing.Point(500, 5)
        Me.btnHelp.LowColorLuminance = 1.3!
        Me.btnHelp.Margin = New System.Windows.Forms.Padding(0)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.RenderMode = Ascend.Windows.Forms.RenderMode.SystemAware
        Me.btnHelp.ShowBorderOnHighlight = False
        Me.btnHelp.Size = New System.Drawing.Size(59, 66)
        Me.btnHelp.TabIndex = 4
        Me.btnHelp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DlsqlAuthDialog1
        '
        Me.DlsqlAuthDialog1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DlsqlAuthDialog1.BackColor = System.Drawing.Color.Transparent
        SQLLibConnectionSettings1.AsyncConnection = True
        SQLLibConnectionSettings1.Authentication_Type = GalteZa.SQLLibConnectionSettings.Authentication_Type_Enum.SQL_Server_Authentication
        SQLLibConnectionSettings1.ConnectionTimeout = 10
        SQLLibConnectionSettings1.Database = "master"
        SQLLibConnectionSettings1.Encrypt = False
        SQLLibConnectionSettings1.IsDirty = True
        SQLLibConnectionSettings1.Password = ""
        SQLLibConnectionSettings1.QueryTimeout = 60
        SQLLibConnectionSettings1.Server_Address = Nothing
        SQLLibConnectionSettings1.Server_Port = 0
        SQLLibConnectionSettings1.Server_Protocol = GalteZa.SQLLibConnectionSettings.Server_Protocol_Enum.TCPIP
        SQLLibConnectionSettings1.Server_Type = GalteZa.SQLLibConnectionSettings.Server_Type_Enum.SQL_Server
        SQLLibConnectionSettings1.Use_Mars = False
        SQLLibConnectionSettings1.useDAC = False
        SQLLibConnectionSettings1.Username = ""
        Me.DlsqlAuthDialog1.ConnectionSettings = SQLLibConnectionSettings1
        Me.DlsqlAuthDialog1.DatabaseLabelValue = "&Database:"
        Me.DlsqlAuthDialog1.DatabaseSelectionEnabled = False
        Me.DlsqlAuthDialog1.defaultDatabase = CType("master", Object)
        Me.DlsqlAuthDialog1.DialogType = DLSQLAuthDialog.DialogTypeEnum.OpenDataType
        Me.DlsqlAuthDialog1.Font = New System.Drawing.Font("Calibri Light", 10.25!)
        Me.DlsqlAuthDialog1.Location = New System.Drawing.Point(7, 79)
        DLLogger1.Default_Severity = GalteZa.DLLogger.LogSeverity_Enum.Info
        DLLogger1.logfileMaxSizeK = CType(10240, Long)
        DLLogger1.logFilename = Nothing
        DLLogger1.LogToTableDBSettings = Nothing
        DLLogger1.LogType = GalteZa.DLLogger.LoggerType_Enum.DL_FILELOGGER
        DLLogger1.PipeName = "\\.\pipe\dllogger"
        DLLogger1.RaiseListViewWriteEvent = False
        Me.DlsqlAuthDialog1.LoggerObject = DLLogger1
        Me.DlsqlAuthDialog1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.DlsqlAuthDialog1.MinimumSize = New System.Drawing.Size(350, 262)
        Me.DlsqlAuthDialog1.Name = "DlsqlAuthDialog1"
        Me.DlsqlAuthDialog1.ServerBrowserEnabled = True
        Me.DlsqlAuthDialog1.ShowServerType = False
        Me.DlsqlAuthDialog1.ShowTestConnection = False
        Me.DlsqlAuthDialog1.showTestConnectionResultLabel = True
        Me.DlsqlAuthDialog1.Size = New System.Drawing.Size(608, 299)
        Me.DlsqlAuthDialog1.TabIndex = 0
        Me.DlsqlAuthDialog1.WorkingCirclePosition = New System.Drawing.Point(275, 256)
        '
        'frmServerLogin
        '
        Me.AcceptButton = Me.btnConnect
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(618, 424)
        Me.Controls.Add(Me.btnAbout)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnLoadFromRepository)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnConnect)
        Me.Controls.Add(Me.DlsqlAuthDialog1)
        Me.Controls.Add(Me.lblBetaExpiredMessage)
        Me.Font = New System.Drawing.Font("Segoe UI Light", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.KeyPreview = True
        Me.Name = "frmServerLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Database Space Explorer - Choose your SQL Server connection"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DlsqlAuthDialog1 As DLSQLAuthDialog
    Friend WithEvents btnConnect As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnLoadFromRepository As System.Windows.Forms.Button
    Friend WithEvents bgBetaChecker As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnHelp As DLAlphaButton
    Friend WithEvents btnAbout As DLAlphaButton
    Friend WithEvents lblBetaExpiredMessage As System.Windows.Forms.Label
    Friend WithEvents TimerFlashHelpDelay As System.Windows.Forms.Timer
End Class
