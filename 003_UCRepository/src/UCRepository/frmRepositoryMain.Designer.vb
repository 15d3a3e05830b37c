Namespace UCRepository
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRepositoryMain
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
        Dim SQLLibConnectionSettings1 As GalteZa.SQLLibConnectionSettings = New GalteZa.SQLLibConnectionSettings()
        Dim DLRepositoryCollection1 As GalteZa.DLRepositoryCollection = New GalteZa.DLRepositoryCollection()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRepositoryMain))
        Me.UcRepository1 = New Global.UCRepository.UCRepository()
        Me.SuspendLayout()
        '
        'UcRepository1
        '
        Me.UcRepository1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcRepository1.AnchorInParentWindow = True
        Me.UcRepository1.AsyncLoad = False
        Me.UcRepository1.AutoExpandAll = True
        Me.UcRepository1.AutoLoad = True
        Me.UcRepository1.BackColor = System.Drawing.Color.Transparent
        Me.UcRepository1.closeButtonVisible = True
        SQLLibConnectionSettings1.AsyncConnection = True
        SQLLibConnectionSettings1.Authentication_Type = GalteZa.SQLLibConnectionSettings.Authentication_Type_Enum.Authentication_Type_Windows
        SQLLibConnectionSettings1.ConnectionTimeout = 5
        SQLLibConnectionSettings1.Database = "master"
        SQLLibConnectionSettings1.Encrypt = False
        SQLLibConnectionSettings1.IsDirty = True
        SQLLibConnectionSettings1.Password = ""
        SQLLibConnectionSettings1.QueryTimeout = 60
        SQLLibConnectionSettings1.Server_Address = Nothing
        SQLLibConnectionSettings1.Server_Protocol = GalteZa.SQLLibConnectionSettings.Server_Protocol_Enum.adProtocolDefault
        SQLLibConnectionSettings1.Server_Type = GalteZa.SQLLibConnectionSettings.Server_Type_Enum.Server_Type_SQLServer
        SQLLibConnectionSettings1.Use_Mars = False
        SQLLibConnectionSettings1.useDAC = False
        SQLLibConnectionSettings1.Username = ""
        Me.UcRepository1.ConnectionSettings = SQLLibConnectionSettings1
        Me.UcRepository1.debugShowMouseXY = False
        Me.UcRepository1.EnableInstantGroups = True
        Me.UcRepository1.EnterActsAsDoubleClick = True
        Me.UcRepository1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UcRepository1.GroupNumberDisplay = UCRepository.GroupNumberDisplayEnum.DisplayIconNumber
        Me.UcRepository1.IsDockingWindow = False
        Me.UcRepository1.Location = New System.Drawing.Point(0, 0)
        Me.UcRepository1.Moveable = True
        Me.UcRepository1.Name = "UcRepository1"
        DLRepositoryCollection1.ConnectionSettings = SQLLibConnectionSettings1
        DLRepositoryCollection1.Source_Type = GalteZa.DLRepositoryCollection.Repository_Source_Type_Enum.Repository_Source_Type_Database
        DLRepositoryCollection1.XMLFileLocation = ""
        Me.UcRepository1.RepositoryItems = DLRepositoryCollection1
        Me.UcRepository1.showLowerStats = True
        Me.UcRepository1.Size = New System.Drawing.Size(420, 622)
        Me.UcRepository1.TabIndex = 0
        Me.UcRepository1.ThemeColor1 = System.Drawing.Color.Transparent
        Me.UcRepository1.ThemeColor2 = System.Drawing.Color.Gainsboro
        Me.UcRepository1.treeBackColor = System.Drawing.SystemColors.Control
        Me.UcRepository1.TreeShowConnectedGroup = False
        Me.UcRepository1.TreeShowGroups = True
        Me.UcRepository1.UseDynamicFonts = False
        '
        'frmRepositoryMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 621)
        Me.Controls.Add(Me.UcRepository1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(69, 38)
        Me.Name = "frmMain"
        Me.Text = "Reposirory Host Window"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UcRepository1 As Global.UCRepository.UCRepository

End Class
End Namespace
