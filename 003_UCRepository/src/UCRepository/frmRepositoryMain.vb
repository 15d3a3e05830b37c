' Hosts the repository tree control and exposes it to callers. On load it sets up logging and
' registry access, builds connection settings from stored values and fills the tree. The control's
' item selections are re-raised as a single-item event and then as a list event. Clicks on the
' tree's context menu are forwarded only after that menu has been read through TreeContextMenu.
' When the control closes, the form disposes itself.
Imports ARControls.TableQueryWizardEditCriteriaWizardSplitUI
Imports System.Windows.Forms
Imports UCRepository.GalteZa
Namespace UCRepository
Public Class frmRepositoryMain

    Private WithEvents TreeContextMenuForEvent As System.Windows.Forms.ContextMenuStrip
    Private cs As New GalteZa.SQLLibConnectionSettings()

    ''' <summary>
    ''' Only the getter hooks the menu to TreeContextMenuForEvent. A menu assigned through the
    ''' setter raises RepositoryContextItemClicked only after the getter has been read once.
    ''' </summary>
    Public Property TreeContextMenu As System.Windows.Forms.ContextMenuStrip
        Get
            Dim menu As System.Windows.Forms.ContextMenuStrip = Me.UcRepository1.TreeContextMenu
            TreeContextMenuForEvent = menu
            Return menu
        End Get
        Set(value As System.Windows.Forms.ContextMenuStrip)
            Me.UcRepository1.TreeContextMenu = value
        End Set
    End Property

    ''' <summary>
    ''' Each setting is read from Reg with a fallback value. Any exception goes to ReportError, and
    ''' ConnectionSettings is then not assigned, because that assignment comes after the reads.
    ''' </summary>
    Public Sub InitRepositorySQLConnection()
        Dim x As String
        Try
            With cs
                .Server_Address = Reg.GetValue("Server_Address", "127.0.0.1", True)
                .Database = Reg.GetValue("Database", "DLRepository", True)
                ' The authentication type is read as text and converted back to the enum. The
                ' Boolean result of TryParse is not checked, so text that fails to parse is not
                ' reported.
                x = Reg.GetValue("Authentication_Type", GalteZa.SQLLibConnectionSettings.Authentication_Type_Enum.Authentication_Type_Windows, True)
                [Enum].TryParse(x, .Authentication_Type)
                .Username = Reg.GetValue("Username", "sa", True)
                .Password = Reg.GetValue("Password", "", True)
            End With
            Me.UcRepository1.ConnectionSettings = cs
        Catch ex As Exception
            ReportError(ex, "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The repository screens write to logger.
    ''' </summary>
    Public Sub New(ByVal logger As GalteZa.DLLogger)
        ' Chaining to New() builds the designer controls before the logger is set.
        Me.New()
        InitLog(logger)
    End Sub


    Private Sub UcRepository1_Closed() Handles UcRepository1.Closed
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Moves the form by the control's offset and resets that offset to zero, so the control stays
    ''' in the same place on screen. For example, form Top 100 with control Top 20 becomes form Top
    ''' 120 with control Top 0.
    ''' </summary>
    Private Sub _moveWindow()
        Me.SuspendLayout()
        If Me.UcRepository1.Top <> 0 Then
            Me.Top = Me.Top + Me.UcRepository1.Top
            Me.UcRepository1.Top = 0
        End If
        If Me.UcRepository1.Left <> 0 Then
            Me.Left = Me.Left + Me.UcRepository1.Left
            Me.UcRepository1.Left = 0
        End If
        Me.ResumeLayout()
    End Sub

    Private Sub UcRepository1_CursorChanged(sender As Object, e As System.EventArgs) Handles UcRepository1.CursorChanged
    End Sub

    Private Sub UcRepository1_Move(sender As Object, e As System.EventArgs) Handles UcRepository1.Move
    End Sub

    Private Sub Button1_Click_1(sender As System.Object, e As System.EventArgs)
        Dim con As New GalteZa.SqlLib()

        With con.Settings
            .Server_Address = "devserver.example\MSSQL2008DEV"
            .Database = "DLRepository"
            .Authentication_Type = GalteZa.SQLLibConnectionSettings.Authentication_Type_Enum.Authentication_Type_Windows
        End With
        MsgBox(Me.UcRepository1.DeployRepositoryDatabase(con))
    End Sub

    Public Event RepositoryItemSelected(ByVal ItemType As GalteZa.DLRepositoryCollection.RepositoryType_Enum, ByVal ServerDetails As GalteZa.Interfaces.DLGlobalInterfaces.IRepositoryServer, ByVal GroupDetails As GalteZa.Interfaces.DLGlobalInterfaces.IRepositoryGroup)

    Private Sub UcRepository1_RepositoryItemSelected(ByVal ItemType As GalteZa.DLRepositoryCollection.RepositoryType_Enum, ByVal ServerDetails As GalteZa.Interfaces.DLGlobalInterfaces.IRepositoryServer, ByVal GroupDetails As GalteZa.Interfaces.DLGlobalInterfaces.IRepositoryGroup) Handles UcRepository1.RepositoryItemSelected
        ' GroupDetails is passed on to subscribers as received from the control.
        RaiseEvent RepositoryItemSelected(ItemType, ServerDetails, GroupDetails)
        ' Each selection gets a fresh one-element list. If ServerDetails is Nothing, the list
        ' still holds one Nothing entry.
        RaiseEvent RepositoryItemsSelected(ItemType, New List(Of GalteZa.Interfaces.DLGlobalInterfaces.IRepositoryServer) From {ServerDetails})
    End Sub

    ''' <summary>
    ''' The picked servers as a list (the tree picks one at a time), after RepositoryItemSelected.
    ''' </summary>
    Public Event RepositoryItemsSelected(ByVal ItemType As GalteZa.DLRepositoryCollection.RepositoryType_Enum, ByVal ServersDetails As List(Of GalteZa.Interfaces.DLGlobalInterfaces.IRepositoryServer))

    ''' <summary>
    ''' The order matters: the logger and registry are set up first, then
    ''' InitRepositorySQLConnection reads settings through Reg, and those settings must be on the
    ''' control before FillTree runs.
    ''' </summary>
    Private Sub frmMain_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Me.Text = ""
        Me.ControlBox = False

        InitLog(MyLogger)
        InitReg()
        Me.InitRepositorySQLConnection()

        Me.UcRepository1.Show()
        Me.UcRepository1.Select()
        Me.UcRepository1.FillTree(False, True)
    End Sub


    Public Event RepositoryContextItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)

    ''' <summary>
    ''' The sender passed on is the menu, not this form.
    ''' </summary>
    Private Sub TreeContextMenuForEvent_ItemClicked(sender As Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TreeContextMenuForEvent.ItemClicked
        RaiseEvent RepositoryContextItemClicked(sender, e)
    End Sub
End Class
End Namespace
