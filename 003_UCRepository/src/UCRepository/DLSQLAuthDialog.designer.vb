Namespace UCRepository
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLSQLAuthDialog
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
    Private Sub InitializeComponent1()
        Me.components = New System.ComponentModel.Container()
        Dim ListViewGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("SQL Server 2000", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup2 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("SQL Server 2005", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup3 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("SQL Server 2008", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup4 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Other Versions", System.Windows.Forms.HorizontalAlignment.Left)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DLSQLAuthDialog))
        Me.tMain = New System.Windows.Forms.TabControl()
        Me.tLogin = New System.Windows.Forms.TabPage()
        Me.cboDatabase = New System.Windows.Forms.ComboBox()
        Me.lblDatabase = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtUsername = New System.Windows.Forms.TextBox()
        Me.cboServerName = New System.Windows.Forms.ComboBox()
        Me.cboAuthentication = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tAdvanced = New System.Windows.Forms.TabPage()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtTimeout = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboConnectionProtocol = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tBrowser = New System.Windows.Forms.TabPage()
        Me.lvServers = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Thread_ServerList = New System.ComponentModel.BackgroundWorker()
        Me.tMain.SuspendLayout()
        Me.tLogin.SuspendLayout()
        Me.tAdvanced.SuspendLayout()
        CType(Me.txtTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tBrowser.SuspendLayout()
        Me.SuspendLayout()
        '
        'tMain
        '
        Me.tMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tMain.Controls.Add(Me.tLogin)
        Me.tMain.Controls.Add(Me.tAdvanced)
        Me.tMain.Controls.Add(Me.tBrowser)
        Me.tMain.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tMain.Location = New System.Drawing.Point(3, 5)
        Me.tMain.Name = "tMain"
        Me.tMain.SelectedIndex = 0
        Me.tMain.Size = New System.Drawing.Size(306, 191)
        Me.tMain.TabIndex = 0
        '
        'tLogin
        '
        Me.tLogin.BackColor = System.Drawing.Color.Transparent
        Me.tLogin.Controls.Add(Me.cboDatabase)
        Me.tLogin.Controls.Add(Me.lblDatabase)
        Me.tLogin.Controls.Add(Me.txtPassword)
        Me.tLogin.Controls.Add(Me.txtUsername)
        Me.tLogin.Controls.Add(Me.cboServerName)
        Me.tLogin.Controls.Add(Me.cboAuthentication)
        Me.tLogin.Controls.Add(Me.Label4)
        Me.tLogin.Controls.Add(Me.Label3)
        Me.tLogin.Controls.Add(Me.Label2)
        Me.tLogin.Controls.Add(Me.Label1)
        Me.tLogin.Location = New System.Drawing.Point(4, 23)
        Me.tLogin.Name = "tLogin"
        Me.tLogin.Padding = New System.Windows.Forms.Padding(3)
        Me.tLogin.Size = New System.Drawing.Size(298, 164)
        Me.tLogin.TabIndex = 0
        Me.tLogin.Text = "Login"
        '
        'cboDatabase
        '
        Me.cboDatabase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboDatabase.FormattingEnabled = True
        Me.cboDatabase.Location = New System.Drawing.Point(115, 117)
        Me.cboDatabase.Name = "cboDatabase"
        Me.cboDatabase.Size = New System.Drawing.Size(167, 22)
        Me.cboDatabase.TabIndex = 14
        '
        'lblDatabase
        '
        Me.lblDatabase.AutoSize = True
        Me.lblDatabase.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatabase.Location = New System.Drawing.Point(16, 120)
        Me.lblDatabase.Name = "lblDatabase"
        Me.lblDatabase.Size = New System.Drawing.Size(60, 14)
        Me.lblDatabase.TabIndex = 13
        Me.lblDatabase.Text = "&Database"
        '
        'txtPassword
        '
        Me.txtPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPassword.Location = New System.Drawing.Point(147, 84)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(135, 22)
        Me.txtPassword.TabIndex = 4
        '
        'txtUsername
        '
        Me.txtUsername.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUsername.Location = New System.Drawing.Point(147, 57)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(135, 22)
        Me.txtUsername.TabIndex = 3
        '
        'cboServerName
        '
        Me.cboServerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboServerName.FormattingEnabled = True
        Me.cboServerName.Location = New System.Drawing.Point(115, 5)
        Me.cboServerName.Name = "cboServerName"
        Me.cboServerName.Size = New System.Drawing.Size(167, 22)
        Me.cboServerName.TabIndex = 1
        '
        'cboAuthentication
        '
        Me.cboAuthentication.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAuthentication.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cboAuthentication.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboAuthentication.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAuthentication.FormattingEnabled = True
        Me.cboAuthentication.Items.AddRange(New Object() {"Windows Authentication", "SQL Server Authentication"})
        Me.cboAuthentication.Location = New System.Drawing.Point(116, 29)
        Me.cboAuthentication.Name = "cboAuthentication"
        Me.cboAuthentication.Size = New System.Drawing.Size(166, 22)
        Me.cboAuthentication.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(39, 87)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 14)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "&Password:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(39, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 14)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "&User name:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 14)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Authentication: "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 14)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Server Name: "
        '
        'tAdvanced
        '
        Me.tAdvanced.BackColor = System.Drawing.Color.Transparent
        Me.tAdvanced.Controls.Add(Me.Label7)
        Me.tAdvanced.Controls.Add(Me.txtTimeout)
        Me.tAdvanced.Controls.Add(Me.Label6)
        Me.tAdvanced.Controls.Add(Me.cboConnectionProtocol)
        Me.tAdvanced.Controls.Add(Me.Label5)
        Me.tAdvanced.Location = New System.Drawing.Point(4, 23)
        Me.tAdvanced.Name = "tAdvanced"
        Me.tAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.tAdvanced.Size = New System.Drawing.Size(298, 164)
        Me.tAdvanced.TabIndex = 1
        Me.tAdvanced.Text = "Advanced Properties"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(202, 35)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 14)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "seconds"
        '
        'txtTimeout
        '
        Me.txtTimeout.Location = New System.Drawing.Point(133, 33)
        Me.txtTimeout.Name = "txtTimeout"
        Me.txtTimeout.Size = New System.Drawing.Size(63, 22)
        Me.txtTimeout.TabIndex = 6
        Me.txtTimeout.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(7, 35)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(118, 14)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Connection Timeout:"
        '
        'cboConnectionProtocol
        '
        Me.cboConnectionProtocol.FormattingEnabled = True
        Me.cboConnectionProtocol.Location = New System.Drawing.Point(130, 5)
        Me.cboConnectionProtocol.Name = "cboConnectionProtocol"
        Me.cboConnectionProtocol.Size = New System.Drawing.Size(164, 22)
        Me.cboConnectionProtocol.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(7, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(117, 14)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Connection Protocol:"
        '
        'tBrowser
        '
        Me.tBrowser.BackColor = System.Drawing.Color.Transparent
        Me.tBrowser.Controls.Add(Me.lvServers)
        Me.tBrowser.ForeColor = System.Drawing.Color.RoyalBlue
        Me.tBrowser.Location = New System.Drawing.Point(4, 23)
        Me.tBrowser.Name = "tBrowser"
        Me.tBrowser.Size = New System.Drawing.Size(298, 164)
        Me.tBrowser.TabIndex = 2
        Me.tBrowser.Text = "Server Browser"
        '
        'lvServers
        '
        Me.lvServers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvServers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvServers.FullRowSelect = True
        Me.lvServers.GridLines = True
        ListViewGroup1.Header = "SQL Server 2000"
        ListViewGroup1.Name = "grp_2000"
        ListViewGroup2.Header = "SQL Server 2005"
        ListViewGroup2.Name = "grp_2005"
        ListViewGroup3.Header = "SQL Server 2008"
        ListViewGroup3.Name = "grp_2008"
        ListViewGroup4.Header = "Other Versions"
        ListViewGroup4.Name = "grp_Others"
        Me.lvServers.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup1, ListViewGroup2, ListViewGroup3, ListViewGroup4})
        Me.lvServers.LargeImageList = Me.ImageList1
        Me.lvServers.Location = New System.Drawing.Point(10, 9)
        Me.lvServers.MultiSelect = False
        Me.lvServers.Name = "lvServers"
        Me.lvServers.Size = New System.Drawing.Size(278, 140)
        Me.lvServers.SmallImageList = Me.ImageList1
        Me.lvServers.TabIndex = 0
        Me.lvServers.UseCompatibleStateImageBehavior = False
        Me.lvServers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Server Name"
        Me.ColumnHeader1.Width = 171
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Version"
        Me.ColumnHeader2.Width = 87
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Database")
        '
        'Thread_ServerList
        '
        '
        'DLSQLAuthDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.tMain)
        Me.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DLSQLAuthDialog"
        Me.Size = New System.Drawing.Size(312, 196)
        Me.tMain.ResumeLayout(False)
        Me.tLogin.ResumeLayout(False)
        Me.tLogin.PerformLayout()
        Me.tAdvanced.ResumeLayout(False)
        Me.tAdvanced.PerformLayout()
        CType(Me.txtTimeout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tBrowser.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DLSQLAuthDialog))
        Dim ListViewGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("SQL Server 2000", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup2 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("SQL Server 2005", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup3 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("SQL Server 2008", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup4 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("SQL Server 2012", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup5 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Other Versions", System.Windows.Forms.HorizontalAlignment.Left)
        Me.tMain = New System.Windows.Forms.TabControl()
        Me.tLogin = New System.Windows.Forms.TabPage()
        Me.cboDatabase = New System.Windows.Forms.ComboBox()
        Me.lblTestConnectionStatus = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.cboServerType = New System.Windows.Forms.ComboBox()
        Me.lblServerType = New System.Windows.Forms.Label()
        Me.lblDatabase = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtUsername = New System.Windows.Forms.TextBox()
        Me.cboServerName = New System.Windows.Forms.ComboBox()
        Me.cboAuthentication = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tAdvanced = New System.Windows.Forms.TabPage()
        Me.chkEncrypt = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtTimeout = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboConnectionProtocol = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tBrowser = New System.Windows.Forms.TabPage()
        Me.btnServerBrowserRefresh = New System.Windows.Forms.Button()
        Me.lvServers = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.gWorking = New MRG.Controls.UI.LoadingCircle()
        Me.Thread_ServerList = New System.ComponentModel.BackgroundWorker()
        Me.btnTestConnection = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lblConnectionTimeoutCounter = New System.Windows.Forms.Label()
        Me.TimerConnectionTimeout = New System.Windows.Forms.Timer(Me.components)
        Me.tMain.SuspendLayout()
        Me.tLogin.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tAdvanced.SuspendLayout()
        CType(Me.txtTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tBrowser.SuspendLayout()
        Me.SuspendLayout()
        '
        'tMain
        '
        Me.tMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tMain.Controls.Add(Me.tLogin)
        Me.tMain.Controls.Add(Me.tAdvanced)
        Me.tMain.Controls.Add(Me.tBrowser)
        Me.tMain.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tMain.Location = New System.Drawing.Point(3, 5)
        Me.tMain.Name = "tMain"
        Me.tMain.SelectedIndex = 0
        Me.tMain.ShowToolTips = True
        Me.tMain.Size = New System.Drawing.Size(495, 232)
        Me.tMain.TabIndex = 1
        '
        'tLogin
        '
        Me.tLogin.BackColor = System.Drawing.Color.Transparent
        Me.tLogin.Controls.Add(Me.cboDatabase)
        Me.tLogin.Controls.Add(Me.lblTestConnectionStatus)
        Me.tLogin.Controls.Add(Me.PictureBox1)
        Me.tLogin.Controls.Add(Me.cboServerType)
        Me.tLogin.Controls.Add(Me.lblServerType)
        Me.tLogin.Controls.Add(Me.lblDatabase)
        Me.tLogin.Controls.Add(Me.txtPassword)
        Me.tLogin.Controls.Add(Me.txtUsername)
        Me.tLogin.Controls.Add(Me.cboServerName)
        Me.tLogin.Controls.Add(Me.cboAuthentication)
        Me.tLogin.Controls.Add(Me.Label4)
        Me.tLogin.Controls.Add(Me.Label3)
        Me.tLogin.Controls.Add(Me.Label2)
        Me.tLogin.Controls.Add(Me.Label1)
        Me.tLogin.Location = New System.Drawing.Point(4, 23)
        Me.tLogin.Name = "tLogin"
        Me.tLogin.Padding = New System.Windows.Forms.Padding(3)
        Me.tLogin.Size = New System.Drawing.Size(487, 205)
        Me.tLogin.TabIndex = 2
        Me.tLogin.Text = "Login"
        '
        'cboDatabase
        '
        Me.cboDatabase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboDatabase.FormattingEnabled = True
        Me.cboDatabase.Location = New System.Drawing.Point(144, 143)
        Me.cboDatabase.Name = "cboDatabase"
        Me.cboDatabase.Size = New System.Drawing.Size(327, 22)
        Me.cboDatabase.TabIndex = 7
        '
        'lblTestConnectionStatus
        '
        Me.lblTestConnectionStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTestConnectionStatus.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTestConnectionStatus.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblTestConnectionStatus.Location = New System.Drawing.Point(6, 170)
        Me.lblTestConnectionStatus.Name = "lblTestConnectionStatus"
        Me.lblTestConnectionStatus.Size = New System.Drawing.Size(476, 34)
        Me.lblTestConnectionStatus.TabIndex = 17
        Me.lblTestConnectionStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(20, 88)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 16
        Me.PictureBox1.TabStop = False
        '
        'cboServerType
        '
        Me.cboServerType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboServerType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboServerType.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboServerType.FormattingEnabled = True
        Me.cboServerType.Items.AddRange(New Object() {"SQL Server", "MySQL", "PostgreSQL", "Oracle"})
        Me.cboServerType.Location = New System.Drawing.Point(115, 6)
        Me.cboServerType.Name = "cboServerType"
        Me.cboServerType.Size = New System.Drawing.Size(356, 23)
        Me.cboServerType.TabIndex = 2
        '
        'lblServerType
        '
        Me.lblServerType.AutoSize = True
        Me.lblServerType.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServerType.Location = New System.Drawing.Point(16, 9)
        Me.lblServerType.Name = "lblServerType"
        Me.lblServerType.Size = New System.Drawing.Size(70, 14)
        Me.lblServerType.TabIndex = 15
        Me.lblServerType.Text = "Server &Type:"
        '
        'lblDatabase
        '
        Me.lblDatabase.AutoSize = True
        Me.lblDatabase.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatabase.Location = New System.Drawing.Point(16, 146)
        Me.lblDatabase.Name = "lblDatabase"
        Me.lblDatabase.Size = New System.Drawing.Size(63, 14)
        Me.lblDatabase.TabIndex = 13
        Me.lblDatabase.Text = "&Database:"
        '
        'txtPassword
        '
        Me.txtPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPassword.Location = New System.Drawing.Point(147, 110)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(324, 22)
        Me.txtPassword.TabIndex = 6
        '
        'txtUsername
        '
        Me.txtUsername.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUsername.Location = New System.Drawing.Point(147, 85)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(324, 22)
        Me.txtUsername.TabIndex = 5
        '
        'cboServerName
        '
        Me.cboServerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboServerName.FormattingEnabled = True
        Me.cboServerName.Location = New System.Drawing.Point(115, 31)
        Me.cboServerName.Name = "cboServerName"
        Me.cboServerName.Size = New System.Drawing.Size(356, 22)
        Me.cboServerName.TabIndex = 3
        '
        'cboAuthentication
        '
        Me.cboAuthentication.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAuthentication.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cboAuthentication.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboAuthentication.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAuthentication.FormattingEnabled = True
        Me.cboAuthentication.Items.AddRange(New Object() {"Windows Authentication", "SQL Authentication"})
        Me.cboAuthentication.Location = New System.Drawing.Point(115, 57)
        Me.cboAuthentication.Name = "cboAuthentication"
        Me.cboAuthentication.Size = New System.Drawing.Size(356, 22)
        Me.cboAuthentication.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(58, 113)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 14)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "&Password:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(58, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 14)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "&Login:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 14)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "&Authentication: "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 14)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "&Server Address:"
        '
        'tAdvanced
        '
        Me.tAdvanced.BackColor = System.Drawing.Color.Transparent
        Me.tAdvanced.Controls.Add(Me.chkEncrypt)
        Me.tAdvanced.Controls.Add(Me.Label7)
        Me.tAdvanced.Controls.Add(Me.txtTimeout)
        Me.tAdvanced.Controls.Add(Me.Label6)
        Me.tAdvanced.Controls.Add(Me.cboConnectionProtocol)
        Me.tAdvanced.Controls.Add(Me.Label5)
        Me.tAdvanced.Location = New System.Drawing.Point(4, 23)
        Me.tAdvanced.Name = "tAdvanced"
        Me.tAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.tAdvanced.Size = New System.Drawing.Size(487, 205)
        Me.tAdvanced.TabIndex = 1
        Me.tAdvanced.Text = "Advanced Properties"
        '
        'chkEncrypt
        '
        Me.chkEncrypt.AutoSize = True
        Me.chkEncrypt.Location = New System.Drawing.Point(12, 60)
        Me.chkEncrypt.Name = "chkEncrypt"
        Me.chkEncrypt.Size = New System.Drawing.Size(127, 18)
        Me.chkEncrypt.TabIndex = 20
        Me.chkEncrypt.Text = "Encr&ypt Connection"
        Me.chkEncrypt.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(202, 35)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 14)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "seconds"
        '
        'txtTimeout
        '
        Me.txtTimeout.Location = New System.Drawing.Point(133, 33)
        Me.txtTimeout.Name = "txtTimeout"
        Me.txtTimeout.Size = New System.Drawing.Size(63, 22)
        Me.txtTimeout.TabIndex = 2
        Me.txtTimeout.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(7, 35)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(118, 14)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Connection Timeout:"
        '
        'cboConnectionProtocol
        '
        Me.cboConnectionProtocol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConnectionProtocol.FormattingEnabled = True
        Me.cboConnectionProtocol.Location = New System.Drawing.Point(130, 5)
        Me.cboConnectionProtocol.Name = "cboConnectionProtocol"
        Me.cboConnectionProtocol.Size = New System.Drawing.Size(164, 22)
        Me.cboConnectionProtocol.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(7, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(117, 14)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Connection Protocol:"
        '
        'tBrowser
        '
        Me.tBrowser.BackColor = System.Drawing.Color.Transparent
        Me.tBrowser.Controls.Add(Me.btnServerBrowserRefresh)
        Me.tBrowser.Controls.Add(Me.lvServers)
        Me.tBrowser.ForeColor = System.Drawing.Color.RoyalBlue
        Me.tBrowser.Location = New System.Drawing.Point(4, 23)
        Me.tBrowser.Name = "tBrowser"
        Me.tBrowser.Size = New System.Drawing.Size(487, 205)
        Me.tBrowser.TabIndex = 2
        Me.tBrowser.Text = "Server Browser"
        '
        'btnServerBrowserRefresh
        '
        Me.btnServerBrowserRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnServerBrowserRefresh.Location = New System.Drawing.Point(2, 168)
        Me.btnServerBrowserRefresh.Name = "btnServerBrowserRefresh"
        Me.btnServerBrowserRefresh.Size = New System.Drawing.Size(117, 21)
        Me.btnServerBrowserRefresh.TabIndex = 2
        Me.btnServerBrowserRefresh.Text = "Re&fresh List"
        Me.btnServerBrowserRefresh.UseVisualStyleBackColor = True
        '
        'lvServers
        '
        Me.lvServers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvServers.BackColor = System.Drawing.SystemColors.Control
        Me.lvServers.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvServers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvServers.FullRowSelect = True
        Me.lvServers.GridLines = True
        ListViewGroup1.Header = "SQL Server 2000"
        ListViewGroup1.Name = "grp_2000"
        ListViewGroup2.Header = "SQL Server 2005"
        ListViewGroup2.Name = "grp_2005"
        ListViewGroup3.Header = "SQL Server 2008"
        ListViewGroup3.Name = "grp_2008"
        ListViewGroup4.Header = "SQL Server 2012"
        ListViewGroup4.Name = "grp_2012"
        ListViewGroup5.Header = "Other Versions"
        ListViewGroup5.Name = "grp_Others"
        Me.lvServers.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup1, ListViewGroup2, ListViewGroup3, ListViewGroup4, ListViewGroup5})
        Me.lvServers.Location = New System.Drawing.Point(4, 6)
        Me.lvServers.MultiSelect = False
        Me.lvServers.Name = "lvServers"
        Me.lvServers.Size = New System.Drawing.Size(428, 161)
        Me.lvServers.SmallImageList = Me.ImageList1
        Me.lvServers.TabIndex = 1
        Me.lvServers.UseCompatibleStateImageBehavior = False
        Me.lvServers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Server Name"
        Me.ColumnHeader1.Width = 208
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Version"
        Me.ColumnHeader2.Width = 87
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Database")
        Me.ImageList1.Images.SetKeyName(1, "Wait")
        Me.ImageList1.Images.SetKeyName(2, "Database1")
        Me.ImageList1.Images.SetKeyName(3, "user")
        Me.ImageList1.Images.SetKeyName(4, "userid")
        Me.ImageList1.Images.SetKeyName(5, "test")
        '
        'gWorking
        '
        Me.gWorking.Active = True
        Me.gWorking.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gWorking.BackColor = System.Drawing.Color.Transparent
        Me.gWorking.Color = System.Drawing.Color.DeepSkyBlue
        Me.gWorking.InnerCircleRadius = 5
        Me.gWorking.Location = New System.Drawing.Point(236, 239)
        Me.gWorking.MaximumSize = New System.Drawing.Size(55, 32)
        Me.gWorking.MinimumSize = New System.Drawing.Size(32, 32)
        Me.gWorking.Name = "gWorking"
        Me.gWorking.NumberSpoke = 12
        Me.gWorking.OuterCircleRadius = 11
        Me.gWorking.RotationSpeed = 66
        Me.gWorking.Size = New System.Drawing.Size(55, 32)
        Me.gWorking.SpokeThickness = 2
        Me.gWorking.StylePreset = MRG.Controls.UI.LoadingCircle.StylePresets.MacOSX
        Me.gWorking.TabIndex = 20
        Me.gWorking.TabStop = False
        Me.gWorking.Text = "Loading"
        Me.gWorking.Visible = False
        '
        'Thread_ServerList
        '
        '
        'btnTestConnection
        '
        Me.btnTestConnection.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnTestConnection.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestConnection.ImageKey = "kkk"
        Me.btnTestConnection.Location = New System.Drawing.Point(7, 243)
        Me.btnTestConnection.Name = "btnTestConnection"
        Me.btnTestConnection.Size = New System.Drawing.Size(150, 27)
        Me.btnTestConnection.TabIndex = 8
        Me.btnTestConnection.Text = "&Test Connection"
        Me.btnTestConnection.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(399, 246)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(95, 21)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "debug"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'lblConnectionTimeoutCounter
        '
        Me.lblConnectionTimeoutCounter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblConnectionTimeoutCounter.AutoSize = True
        Me.lblConnectionTimeoutCounter.ForeColor = System.Drawing.Color.DeepSkyBlue
        Me.lblConnectionTimeoutCounter.Location = New System.Drawing.Point(307, 248)
        Me.lblConnectionTimeoutCounter.Name = "lblConnectionTimeoutCounter"
        Me.lblConnectionTimeoutCounter.Size = New System.Drawing.Size(0, 13)
        Me.lblConnectionTimeoutCounter.TabIndex = 21
        '
        'TimerConnectionTimeout
        '
        Me.TimerConnectionTimeout.Interval = 1000
        '
        'DLSQLAuthDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.gWorking)
        Me.Controls.Add(Me.lblConnectionTimeoutCounter)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnTestConnection)
        Me.Controls.Add(Me.tMain)
        Me.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DLSQLAuthDialog"
        Me.Size = New System.Drawing.Size(501, 273)
        Me.tMain.ResumeLayout(False)
        Me.tLogin.ResumeLayout(False)
        Me.tLogin.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tAdvanced.ResumeLayout(False)
        Me.tAdvanced.PerformLayout()
        CType(Me.txtTimeout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tBrowser.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tMain As System.Windows.Forms.TabControl
    Friend WithEvents tLogin As System.Windows.Forms.TabPage
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents cboServerName As System.Windows.Forms.ComboBox
    Friend WithEvents cboAuthentication As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tAdvanced As System.Windows.Forms.TabPage
    Friend WithEvents cboConnectionProtocol As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtTimeout As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tBrowser As System.Windows.Forms.TabPage
    Friend WithEvents Thread_ServerList As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblDatabase As System.Windows.Forms.Label
    Friend WithEvents cboDatabase As System.Windows.Forms.ComboBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnTestConnection As System.Windows.Forms.Button
    Friend WithEvents cboServerType As System.Windows.Forms.ComboBox
    Friend WithEvents lblServerType As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnServerBrowserRefresh As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents gWorking As MRG.Controls.UI.LoadingCircle
    Friend WithEvents lvServers As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkEncrypt As System.Windows.Forms.CheckBox
    Friend WithEvents lblTestConnectionStatus As System.Windows.Forms.Label
    Friend WithEvents lblConnectionTimeoutCounter As System.Windows.Forms.Label
    Friend WithEvents TimerConnectionTimeout As System.Windows.Forms.Timer

End Class
End Namespace
