Imports Ascend.Windows.Forms
Imports System.ComponentModel
Imports Ascend

Namespace UCRepositoryWrapper
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLWindowTitle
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DLWindowTitle))
        Me.imgIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.GradientAnimation1 = New ARControlsWrapper.GradientCaptionWrapper
        Me.pbAnimated = New System.Windows.Forms.PictureBox
        Me.pWindowControls = New System.Windows.Forms.Panel
        Me.btnWindowMenu = New Ascend.Windows.Forms.GradientNavigationButton
        Me.btnShade = New Ascend.Windows.Forms.GradientNavigationButton
        Me.btnMinimize = New Ascend.Windows.Forms.GradientNavigationButton
        Me.btnMaxRestore = New Ascend.Windows.Forms.GradientNavigationButton
        Me.btnClose = New Ascend.Windows.Forms.GradientNavigationButton
        Me.ShakeTimer = New System.Windows.Forms.Timer(Me.components)
        Me.GradientAnimation1.SuspendLayout()
        CType(Me.pbAnimated, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pWindowControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgIcons
        '
        Me.imgIcons.ImageStream = CType(resources.GetObject("imgIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.imgIcons.Images.SetKeyName(0, "Restore.ico")
        Me.imgIcons.Images.SetKeyName(1, "Close.ico")
        Me.imgIcons.Images.SetKeyName(2, "Maximize.ico")
        Me.imgIcons.Images.SetKeyName(3, "Minimize.ico")
        Me.imgIcons.Images.SetKeyName(4, "WindowShade.ico")
        Me.imgIcons.Images.SetKeyName(5, "WindowShade_3D.ico")
        Me.imgIcons.Images.SetKeyName(6, "Close_3D.ico")
        Me.imgIcons.Images.SetKeyName(7, "Maximize_3D.ico")
        Me.imgIcons.Images.SetKeyName(8, "Minimize_3D.ico")
        Me.imgIcons.Images.SetKeyName(9, "Restore_3D.ico")
        Me.imgIcons.Images.SetKeyName(10, "WindowMenu.ico")
        Me.imgIcons.Images.SetKeyName(11, "WindowMenu_3D.ico")
        Me.imgIcons.Images.SetKeyName(12, "Animated_Hourglass.gif")
        Me.imgIcons.Images.SetKeyName(13, "Dock_dock.ico")
        Me.imgIcons.Images.SetKeyName(14, "Dock_Undock.ico")
        '
        'GradientAnimation1
        '
        Me.GradientAnimation1.Alpha = 255
        Me.GradientAnimation1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GradientAnimation1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.GradientAnimation1.Caption = "Set Text"
        Me.GradientAnimation1.Controls.Add(Me.pbAnimated)
        Me.GradientAnimation1.CornerRadius = New Ascend.CornerRadius(8)
        Me.GradientAnimation1.GradientHighColor = System.Drawing.Color.LightCyan
        Me.GradientAnimation1.GradientLowColor = System.Drawing.Color.LightBlue
        Me.GradientAnimation1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.GradientAnimation1.Image = Nothing
        Me.GradientAnimation1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.GradientAnimation1.ImageIndex = -1
        Me.GradientAnimation1.ImageKey = ""
        Me.GradientAnimation1.ImageList = Nothing
        Me.GradientAnimation1.Location = New System.Drawing.Point(0, 0)
        Me.GradientAnimation1.Margin = New System.Windows.Forms.Padding(0)
        Me.GradientAnimation1.Name = "GradientAnimation1"
        Me.GradientAnimation1.RenderMode = Ascend.Windows.Forms.RenderMode.Glass
        Me.GradientAnimation1.Size = New System.Drawing.Size(405, 25)
        Me.GradientAnimation1.TabIndex = 9
        Me.GradientAnimation1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.GradientAnimation1.TextColor = System.Drawing.SystemColors.ActiveCaptionText
        '
        'pbAnimated
        '
        Me.pbAnimated.Image = CType(resources.GetObject("pbAnimated.Image"), System.Drawing.Image)
        Me.pbAnimated.Location = New System.Drawing.Point(6, 3)
        Me.pbAnimated.Name = "pbAnimated"
        Me.pbAnimated.Size = New System.Drawing.Size(16, 16)
        Me.pbAnimated.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbAnimated.TabIndex = 12
        Me.pbAnimated.TabStop = False
        Me.pbAnimated.Visible = False
        '
        'pWindowControls
        '
        Me.pWindowControls.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pWindowControls.BackColor = System.Drawing.Color.Transparent
        Me.pWindowControls.Controls.Add(Me.btnWindowMenu)
        Me.pWindowControls.Controls.Add(Me.btnShade)
        Me.pWindowControls.Controls.Add(Me.btnMinimize)
        Me.pWindowControls.Controls.Add(Me.btnMaxRestore)
        Me.pWindowControls.Controls.Add(Me.btnClose)
        Me.pWindowControls.Location = New System.Drawing.Point(310, 0)
        Me.pWindowControls.Name = "pWindowControls"
        Me.pWindowControls.Size = New System.Drawing.Size(95, 25)
        Me.pWindowControls.TabIndex = 9
        '
        'btnWindowMenu
        '
        Me.btnWindowMenu.Alpha = 130
        Me.btnWindowMenu.AntiAlias = True
        Me.btnWindowMenu.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnWindowMenu.Border = New Ascend.Border(0)
        Me.btnWindowMenu.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnWindowMenu.Font = New System.Drawing.Font("Calibri", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWindowMenu.ForeColor = System.Drawing.Color.Navy
        Me.btnWindowMenu.GradientHighColor = System.Drawing.Color.LightCyan
        Me.btnWindowMenu.GradientLowColor = System.Drawing.Color.LightBlue
        Me.btnWindowMenu.Image = CType(resources.GetObject("btnWindowMenu.Image"), System.Drawing.Image)
        Me.btnWindowMenu.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnWindowMenu.ImageKey = "WindowMenu_3D.ico"
        Me.btnWindowMenu.ImageList = Me.imgIcons
        Me.btnWindowMenu.Location = New System.Drawing.Point(5, 0)
        Me.btnWindowMenu.Margin = New System.Windows.Forms.Padding(0)
        Me.btnWindowMenu.Name = "btnWindowMenu"
        Me.btnWindowMenu.Size = New System.Drawing.Size(18, 23)
        Me.btnWindowMenu.StayActiveAfterClick = False
        Me.btnWindowMenu.TabIndex = 4
        Me.btnWindowMenu.Visible = False
        '
        'btnShade
        '
        Me.btnShade.Alpha = 130
        Me.btnShade.AntiAlias = True
        Me.btnShade.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnShade.Border = New Ascend.Border(0)
        Me.btnShade.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnShade.Font = New System.Drawing.Font("Calibri", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShade.ForeColor = System.Drawing.Color.Navy
        Me.btnShade.GradientHighColor = System.Drawing.Color.LightCyan
        Me.btnShade.GradientLowColor = System.Drawing.Color.LightBlue
        Me.btnShade.Image = CType(resources.GetObject("btnShade.Image"), System.Drawing.Image)
        Me.btnShade.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnShade.ImageKey = "WindowShade.ico"
        Me.btnShade.ImageList = Me.imgIcons
        Me.btnShade.Location = New System.Drawing.Point(23, 0)
        Me.btnShade.Margin = New System.Windows.Forms.Padding(0)
        Me.btnShade.Name = "btnShade"
        Me.btnShade.Size = New System.Drawing.Size(18, 23)
        Me.btnShade.StayActiveAfterClick = False
        Me.btnShade.TabIndex = 3
        Me.btnShade.Visible = False
        '
        'btnMinimize
        '
        Me.btnMinimize.Alpha = 130
        Me.btnMinimize.AntiAlias = True
        Me.btnMinimize.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnMinimize.Border = New Ascend.Border(0)
        Me.btnMinimize.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnMinimize.Font = New System.Drawing.Font("Calibri", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMinimize.ForeColor = System.Drawing.Color.Navy
        Me.btnMinimize.GradientHighColor = System.Drawing.Color.LightCyan
        Me.btnMinimize.GradientLowColor = System.Drawing.Color.LightBlue
        Me.btnMinimize.Image = CType(resources.GetObject("btnMinimize.Image"), System.Drawing.Image)
        Me.btnMinimize.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnMinimize.ImageKey = "Minimize.ico"
        Me.btnMinimize.ImageList = Me.imgIcons
        Me.btnMinimize.Location = New System.Drawing.Point(41, 0)
        Me.btnMinimize.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMinimize.Name = "btnMinimize"
        Me.btnMinimize.Size = New System.Drawing.Size(18, 25)
        Me.btnMinimize.StayActiveAfterClick = False
        Me.btnMinimize.TabIndex = 1
        '
        'btnMaxRestore
        '
        Me.btnMaxRestore.Alpha = 130
        Me.btnMaxRestore.AntiAlias = True
        Me.btnMaxRestore.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnMaxRestore.Border = New Ascend.Border(0)
        Me.btnMaxRestore.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnMaxRestore.ForeColor = System.Drawing.Color.Navy
        Me.btnMaxRestore.GradientHighColor = System.Drawing.Color.LightCyan
        Me.btnMaxRestore.GradientLowColor = System.Drawing.Color.LightBlue
        Me.btnMaxRestore.Image = CType(resources.GetObject("btnMaxRestore.Image"), System.Drawing.Image)
        Me.btnMaxRestore.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnMaxRestore.ImageKey = "Maximize.ico"
        Me.btnMaxRestore.ImageList = Me.imgIcons
        Me.btnMaxRestore.Location = New System.Drawing.Point(59, 0)
        Me.btnMaxRestore.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMaxRestore.Name = "btnMaxRestore"
        Me.btnMaxRestore.Size = New System.Drawing.Size(18, 25)
        Me.btnMaxRestore.StayActiveAfterClick = False
        Me.btnMaxRestore.TabIndex = 2
        '
        'btnClose
        '
        Me.btnClose.Alpha = 130
        Me.btnClose.AntiAlias = True
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnClose.Border = New Ascend.Border(0)
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnClose.Font = New System.Drawing.Font("Calibri", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.ForeColor = System.Drawing.Color.Navy
        Me.btnClose.GradientHighColor = System.Drawing.Color.LightCyan
        Me.btnClose.GradientLowColor = System.Drawing.Color.LightBlue
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnClose.ImageKey = "Close.ico"
        Me.btnClose.ImageList = Me.imgIcons
        Me.btnClose.Location = New System.Drawing.Point(77, 0)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(18, 25)
        Me.btnClose.StayActiveAfterClick = False
        Me.btnClose.TabIndex = 0
        Me.btnClose.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ShakeTimer
        '
        Me.ShakeTimer.Interval = 250
        '
        'DLWindowTitle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pWindowControls)
        Me.Controls.Add(Me.GradientAnimation1)
        Me.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DLWindowTitle"
        Me.Size = New System.Drawing.Size(405, 25)
        Me.GradientAnimation1.ResumeLayout(False)
        CType(Me.pbAnimated, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pWindowControls.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents imgIcons As System.Windows.Forms.ImageList
    Friend WithEvents pWindowControls As System.Windows.Forms.Panel
    Friend WithEvents pbAnimated As System.Windows.Forms.PictureBox
    Private WithEvents GradientAnimation1 As ARControlsWrapper.GradientCaptionWrapper
    Private WithEvents btnMinimize As Ascend.Windows.Forms.GradientNavigationButton
    Private WithEvents btnMaxRestore As Ascend.Windows.Forms.GradientNavigationButton
    Private WithEvents btnClose As Ascend.Windows.Forms.GradientNavigationButton
    Private WithEvents btnShade As Ascend.Windows.Forms.GradientNavigationButton
    Private WithEvents btnWindowMenu As Ascend.Windows.Forms.GradientNavigationButton
    Friend WithEvents ShakeTimer As System.Windows.Forms.Timer
End Class
End Namespace
