<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLSQLFileInfo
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
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DLSQLFileInfo))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblSizeMaximum = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblFileGrowth = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblSizeFree = New System.Windows.Forms.Label()
        Me.lblSizeAllocated = New System.Windows.Forms.Label()
        Me.lblSizeTotal = New System.Windows.Forms.Label()
        Me.pbAllocated = New System.Windows.Forms.ProgressBar()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblRealtimeWriteMax = New System.Windows.Forms.Label()
        Me.lblRealtimeReadMax = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblRealtimeWrite = New System.Windows.Forms.Label()
        Me.lblRealtimeRead = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblFilegroup = New System.Windows.Forms.Label()
        Me.lblPhysicalLocation = New System.Windows.Forms.Label()
        Me.lblLogicalName = New System.Windows.Forms.Label()
        Me.lblDatabase = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.DlWindowTitle1 = New DLWindowTitle()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 14)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Logical Name:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 86)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(102, 14)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Physical Location:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 111)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 14)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Filegroup:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(37, 14)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Total:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 84)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(62, 14)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Allocated:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 106)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(34, 14)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Free:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 135)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 14)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Size"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.lblSizeMaximum)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.lblFileGrowth)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.lblSizeFree)
        Me.GroupBox1.Controls.Add(Me.lblSizeAllocated)
        Me.GroupBox1.Controls.Add(Me.lblSizeTotal)
        Me.GroupBox1.Controls.Add(Me.pbAllocated)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(35, 152)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(488, 162)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        '
        'lblSizeMaximum
        '
        Me.lblSizeMaximum.AutoSize = True
        Me.lblSizeMaximum.Location = New System.Drawing.Point(86, 40)
        Me.lblSizeMaximum.Name = "lblSizeMaximum"
        Me.lblSizeMaximum.Size = New System.Drawing.Size(12, 14)
        Me.lblSizeMaximum.TabIndex = 18
        Me.lblSizeMaximum.Text = "/"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 40)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(63, 14)
        Me.Label14.TabIndex = 17
        Me.Label14.Text = "Maximum:"
        '
        'lblFileGrowth
        '
        Me.lblFileGrowth.AutoSize = True
        Me.lblFileGrowth.Location = New System.Drawing.Point(85, 62)
        Me.lblFileGrowth.Name = "lblFileGrowth"
        Me.lblFileGrowth.Size = New System.Drawing.Size(12, 14)
        Me.lblFileGrowth.TabIndex = 16
        Me.lblFileGrowth.Text = "/"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 62)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 14)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "File Growth:"
        '
        'lblSizeFree
        '
        Me.lblSizeFree.AutoSize = True
        Me.lblSizeFree.Location = New System.Drawing.Point(86, 106)
        Me.lblSizeFree.Name = "lblSizeFree"
        Me.lblSizeFree.Size = New System.Drawing.Size(12, 14)
        Me.lblSizeFree.TabIndex = 11
        Me.lblSizeFree.Text = "/"
        '
        'lblSizeAllocated
        '
        Me.lblSizeAllocated.AutoSize = True
        Me.lblSizeAllocated.Location = New System.Drawing.Point(86, 84)
        Me.lblSizeAllocated.Name = "lblSizeAllocated"
        Me.lblSizeAllocated.Size = New System.Drawing.Size(12, 14)
        Me.lblSizeAllocated.TabIndex = 10
        Me.lblSizeAllocated.Text = "/"
        '
        'lblSizeTotal
        '
        Me.lblSizeTotal.AutoSize = True
        Me.lblSizeTotal.Location = New System.Drawing.Point(86, 18)
        Me.lblSizeTotal.Name = "lblSizeTotal"
        Me.lblSizeTotal.Size = New System.Drawing.Size(12, 14)
        Me.lblSizeTotal.TabIndex = 9
        Me.lblSizeTotal.Text = "/"
        '
        'pbAllocated
        '
        Me.pbAllocated.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbAllocated.Enabled = False
        Me.pbAllocated.Location = New System.Drawing.Point(6, 130)
        Me.pbAllocated.Name = "pbAllocated"
        Me.pbAllocated.Size = New System.Drawing.Size(476, 18)
        Me.pbAllocated.Step = 1
        Me.pbAllocated.TabIndex = 8
        Me.pbAllocated.Value = 70
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 324)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(96, 14)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Real-time usage"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.lblRealtimeWriteMax)
        Me.GroupBox2.Controls.Add(Me.lblRealtimeReadMax)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.lblRealtimeWrite)
        Me.GroupBox2.Controls.Add(Me.lblRealtimeRead)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Location = New System.Drawing.Point(35, 341)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(488, 65)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        '
        'lblRealtimeWriteMax
        '
        Me.lblRealtimeWriteMax.AutoSize = True
        Me.lblRealtimeWriteMax.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblRealtimeWriteMax.Location = New System.Drawing.Point(266, 37)
        Me.lblRealtimeWriteMax.Name = "lblRealtimeWriteMax"
        Me.lblRealtimeWriteMax.Size = New System.Drawing.Size(13, 14)
        Me.lblRealtimeWriteMax.TabIndex = 12
        Me.lblRealtimeWriteMax.Text = "0"
        '
        'lblRealtimeReadMax
        '
        Me.lblRealtimeReadMax.AutoSize = True
        Me.lblRealtimeReadMax.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblRealtimeReadMax.Location = New System.Drawing.Point(266, 12)
        Me.lblRealtimeReadMax.Name = "lblRealtimeReadMax"
        Me.lblRealtimeReadMax.Size = New System.Drawing.Size(13, 14)
        Me.lblRealtimeReadMax.TabIndex = 11
        Me.lblRealtimeReadMax.Text = "0"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(186, 37)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(74, 14)
        Me.Label15.TabIndex = 10
        Me.Label15.Text = "(max so far):"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(186, 12)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(74, 14)
        Me.Label16.TabIndex = 9
        Me.Label16.Text = "(max so far):"
        '
        'lblRealtimeWrite
        '
        Me.lblRealtimeWrite.AutoSize = True
        Me.lblRealtimeWrite.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblRealtimeWrite.Location = New System.Drawing.Point(98, 37)
        Me.lblRealtimeWrite.Name = "lblRealtimeWrite"
        Me.lblRealtimeWrite.Size = New System.Drawing.Size(13, 14)
        Me.lblRealtimeWrite.TabIndex = 8
        Me.lblRealtimeWrite.Text = "0"
        '
        'lblRealtimeRead
        '
        Me.lblRealtimeRead.AutoSize = True
        Me.lblRealtimeRead.ForeColor = System.Drawing.Color.Green
        Me.lblRealtimeRead.Location = New System.Drawing.Point(98, 12)
        Me.lblRealtimeRead.Name = "lblRealtimeRead"
        Me.lblRealtimeRead.Size = New System.Drawing.Size(13, 14)
        Me.lblRealtimeRead.TabIndex = 7
        Me.lblRealtimeRead.Text = "0"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 37)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(77, 14)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Write (kbps):"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 12)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(75, 14)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "Read (kbps):"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'lblFilegroup
        '
        Me.lblFilegroup.AutoSize = True
        Me.lblFilegroup.Location = New System.Drawing.Point(119, 111)
        Me.lblFilegroup.Name = "lblFilegroup"
        Me.lblFilegroup.Size = New System.Drawing.Size(12, 14)
        Me.lblFilegroup.TabIndex = 15
        Me.lblFilegroup.Text = "/"
        '
        'lblPhysicalLocation
        '
        Me.lblPhysicalLocation.AutoSize = True
        Me.lblPhysicalLocation.Location = New System.Drawing.Point(119, 86)
        Me.lblPhysicalLocation.Name = "lblPhysicalLocation"
        Me.lblPhysicalLocation.Size = New System.Drawing.Size(12, 14)
        Me.lblPhysicalLocation.TabIndex = 13
        Me.lblPhysicalLocation.Text = "/"
        Me.ToolTip1.SetToolTip(Me.lblPhysicalLocation, "c")
        '
        'lblLogicalName
        '
        Me.lblLogicalName.AutoSize = True
        Me.lblLogicalName.Location = New System.Drawing.Point(119, 58)
        Me.lblLogicalName.Name = "lblLogicalName"
        Me.lblLogicalName.Size = New System.Drawing.Size(12, 14)
        Me.lblLogicalName.TabIndex = 12
        Me.lblLogicalName.Text = "/"
        '
        'lblDatabase
        '
        Me.lblDatabase.AutoSize = True
        Me.lblDatabase.Location = New System.Drawing.Point(119, 30)
        Me.lblDatabase.Name = "lblDatabase"
        Me.lblDatabase.Size = New System.Drawing.Size(12, 14)
        Me.lblDatabase.TabIndex = 18
        Me.lblDatabase.Text = "/"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(12, 30)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(63, 14)
        Me.Label13.TabIndex = 17
        Me.Label13.Text = "Database:"
        '
        'DlWindowTitle1
        '
        Me.DlWindowTitle1.AlphaAnimation = True
        Me.DlWindowTitle1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DlWindowTitle1.AnchorInParentWindow = True
        Me.DlWindowTitle1.BackColor = System.Drawing.Color.Transparent
        Me.DlWindowTitle1.CloseButtonVisible = True
        Me.DlWindowTitle1.ControlsAlphaLevel = CType(255, Byte)
        Me.DlWindowTitle1.Curve = 0
        Me.DlWindowTitle1.DynamicIconSize = True
        Me.DlWindowTitle1.DynamicTitleSize = True
        Me.DlWindowTitle1.ExportIconToParentForm = False
        Me.DlWindowTitle1.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DlWindowTitle1.GradientHighColor = System.Drawing.Color.LightSteelBlue
        Me.DlWindowTitle1.GradientLowColor = System.Drawing.Color.Azure
        Me.DlWindowTitle1.Icon = CType(resources.GetObject("DlWindowTitle1.Icon"), System.Drawing.Icon)
        Me.DlWindowTitle1.IconAutoBlackAndWhite = False
        Me.DlWindowTitle1.IconMouseOver = CType(resources.GetObject("DlWindowTitle1.IconMouseOver"), System.Drawing.Icon)
        Me.DlWindowTitle1.Icons3D = False
        Me.DlWindowTitle1.Image = CType(resources.GetObject("DlWindowTitle1.Image"), System.Drawing.Image)
        Me.DlWindowTitle1.InheritParentTitle = True
        Me.DlWindowTitle1.IsDockingWindow = False
        Me.DlWindowTitle1.Location = New System.Drawing.Point(0, 0)
        Me.DlWindowTitle1.MaxButtonEnabled = True
        Me.DlWindowTitle1.MaxButtonVisible = True
        Me.DlWindowTitle1.MinButtonVisible = True
        Me.DlWindowTitle1.Moveable = True
        Me.DlWindowTitle1.Name = "DlWindowTitle1"
        Me.DlWindowTitle1.OverrideAutoEvent_Close = False
        Me.DlWindowTitle1.PanelAlphaLevel = CType(255, Byte)
        Me.DlWindowTitle1.RenderMode = Ascend.Windows.Forms.RenderMode.Colorful
        Me.DlWindowTitle1.ShadeButtonVisible = False
        Me.DlWindowTitle1.ShowBorder = False
        Me.DlWindowTitle1.Size = New System.Drawing.Size(536, 23)
        Me.DlWindowTitle1.TabIndex = 0
        Me.DlWindowTitle1.Title = "SQL File Properties -                                                     "
        Me.DlWindowTitle1.TitleFont = New System.Drawing.Font("Calibri", 9.75!)
        Me.DlWindowTitle1.TitleForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.DlWindowTitle1.TopMostPreview = False
        Me.DlWindowTitle1.WindowMenu = Nothing
        Me.DlWindowTitle1.WindowMenuButtonVisible = False
        Me.DlWindowTitle1.WindowState = System.Windows.Forms.FormWindowState.Normal
        '
        'ToolTip1
        '
        Me.ToolTip1.BackColor = System.Drawing.Color.Yellow
        Me.ToolTip1.IsBalloon = True
        '
        'DLSQLFileInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblDatabase)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.lblFilegroup)
        Me.Controls.Add(Me.lblPhysicalLocation)
        Me.Controls.Add(Me.lblLogicalName)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DlWindowTitle1)
        Me.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DLSQLFileInfo"
        Me.Size = New System.Drawing.Size(536, 413)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DlWindowTitle1 As DLWindowTitle
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents pbAllocated As System.Windows.Forms.ProgressBar
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblSizeFree As System.Windows.Forms.Label
    Friend WithEvents lblSizeAllocated As System.Windows.Forms.Label
    Friend WithEvents lblSizeTotal As System.Windows.Forms.Label
    Friend WithEvents lblRealtimeWrite As System.Windows.Forms.Label
    Friend WithEvents lblRealtimeRead As System.Windows.Forms.Label
    Friend WithEvents lblFilegroup As System.Windows.Forms.Label
    Friend WithEvents lblPhysicalLocation As System.Windows.Forms.Label
    Friend WithEvents lblLogicalName As System.Windows.Forms.Label
    Friend WithEvents lblDatabase As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblFileGrowth As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblRealtimeWriteMax As System.Windows.Forms.Label
    Friend WithEvents lblRealtimeReadMax As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents lblSizeMaximum As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As ToolTip
End Class
